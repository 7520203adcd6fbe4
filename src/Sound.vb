''' <summary>
''' Plays an audio file through a WPF MediaPlayer once a countdown passes a per-sound trigger
''' offset. Reset must run before any playback: it creates the player, opens the file, attaches
''' handlers, stops and clears HasPlayed. Until then, Play and TryPlay hit a null player, and the
''' exception is swallowed. TryPlay is polled with the remaining time and fires once per Reset.
''' Player events are relayed as MediaStopped, MediaOpened and MediaFailed. The player, flags and
''' events are not serialized, so a deserialized instance needs Reset again.
''' </summary>
<Serializable()>
Public Class Sound
    <NonSerialized()> Private MediaPlayer As System.Windows.Media.MediaPlayer
    Public Enabled As Boolean = True
    Public Path As String = ""
    ''' <summary>
    ''' Starts True so TryPlay does nothing until Reset clears it.
    ''' </summary>
    <NonSerialized()> Public HasPlayed As Boolean = True
    Private _Volume As Double = 1
    Public Property Volume As Double
        Get
            Return _Volume
        End Get
        Set(value As Double)
            _Volume = value
            ' Before Reset there is no player, so the value is only stored and is applied on the
            ' next Play.
            If Not MediaPlayer Is Nothing Then MediaPlayer.Volume = value
        End Set
    End Property
    ''' <summary>
    ''' Offset in seconds past zero remaining. With 2 it fires at -2 s remaining, and with -5 it
    ''' fires at 5 s remaining.
    ''' </summary>
    Public TriggerTime As Double = 0
    <NonSerialized()> Public IsPlaying As Boolean = False
    Public ReadOnly Property Length As TimeSpan
        Get
            ' With no player, or before the media has opened, this gives zero.
            Return If(MediaPlayer?.NaturalDuration.HasTimeSpan, MediaPlayer.NaturalDuration.TimeSpan, TimeSpan.FromSeconds(0))
        End Get
    End Property
    Public Sub New(Path As String)
        Me.Path = Path
    End Sub
    Public Sub UpdateHasPlayed(timeremaining As TimeSpan)
        ' Uses the same threshold as TryPlay, so a trigger that is already past counts as played
        ' and will not fire late.
        If timeremaining.TotalSeconds <= -TriggerTime Then
            HasPlayed = True
        Else
            HasPlayed = False
        End If
    End Sub
    Public Function TryPlay(timeremaining As TimeSpan, SoundEnable As Boolean) As Boolean
        If Not Enabled Then
            Return False
        End If
        If HasPlayed Then
            Return False
        End If
        If timeremaining.TotalSeconds <= -TriggerTime Then
            ' Set before the SoundEnable check, so with sound off the trigger is used up silently;
            ' if Play throws, it stays used and False is returned.
            HasPlayed = True
            If SoundEnable Then
                Try
                    MediaPlayer.Volume = Volume
                    MediaPlayer.Play()
                    IsPlaying = True
                    HasPlayed = True
                    Return True
                Catch ex As Exception
                End Try
            End If
        End If
        Return False
    End Function
    Public Sub Play()
        Try
            MediaPlayer.Volume = Volume
            MediaPlayer.Play()
            IsPlaying = True
        Catch ex As Exception
        End Try
    End Sub
    Public Function Reset() As Boolean
        Dim Success As Boolean = True
        IsPlaying = False
        ' A missing file leaves HasPlayed and the player untouched.
        If Not System.IO.File.Exists(Path) Then
            Success = False
        Else
            If MediaPlayer Is Nothing Then
                MediaPlayer = New System.Windows.Media.MediaPlayer
                If Not EventAttached Then
                    EventAttached = True
                    AddHandler MediaPlayer.MediaEnded, AddressOf MediaEndedEventHandler
                    AddHandler MediaPlayer.MediaOpened, AddressOf MediaOpenedEventHandler
                    AddHandler MediaPlayer.MediaFailed, AddressOf MediaFailedEventHandler
                End If
                Try
                    ' Open runs only when the player is first created, so a Path changed later is
                    ' not reopened. The outcome arrives later through the opened or failed
                    ' handlers.
                    MediaPlayer.Open(New System.Uri(Path))
                Catch ex As Exception
                    Success = False
                    RaiseEvent MediaFailed(Me, EventArgs.Empty)
                End Try
            End If
            If Not EventAttached Then
                EventAttached = True
                AddHandler MediaPlayer.MediaEnded, AddressOf MediaEndedEventHandler
                AddHandler MediaPlayer.MediaOpened, AddressOf MediaOpenedEventHandler
                AddHandler MediaPlayer.MediaFailed, AddressOf MediaFailedEventHandler
            End If
            Try
                ' Stop also rewinds, so the next Play starts from the beginning.
                MediaPlayer.Stop()
            Catch ex As Exception
            End Try
            HasPlayed = False
        End If
        Return Success
    End Function
    Public Sub Close()
        ' Close keeps the player object, so a later Reset does not reopen the file.
        If Not MediaPlayer Is Nothing Then
            Try
                MediaPlayer.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub
    Public Sub [Stop]()
        If Not MediaPlayer Is Nothing Then
            Try
                MediaPlayer.Stop()
                IsPlaying = False
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub MediaEndedEventHandler(sender As Object, e As System.EventArgs)
        RaiseEvent MediaStopped(Me, EventArgs.Empty)
        IsPlaying = False
    End Sub
    Private Sub MediaOpenedEventHandler(sender As Object, e As System.EventArgs)
        RaiseEvent MediaOpened(Me, EventArgs.Empty)
        ' A file that opens without an audio stream is reported as a failure right after
        ' MediaOpened.
        If MediaPlayer.HasAudio = False Then
            RaiseEvent MediaFailed(Me, EventArgs.Empty)
        End If
    End Sub
    Private Sub MediaFailedEventHandler(sender As Object, e As System.EventArgs)
        RaiseEvent MediaFailed(Me, EventArgs.Empty)
    End Sub
    <NonSerialized()> Private EventAttached As Boolean = False
    <NonSerialized()> Public Event MediaStopped As EventHandler
    <NonSerialized()> Public Event MediaOpened As EventHandler
    <NonSerialized()> Public Event MediaFailed As EventHandler
End Class
