Imports System.Windows

''' <summary>
''' The buttons keep the duration between zero and 99:59:59.
''' </summary>
Public Class TimeSpanPicker
    ''' <summary>
    ''' Raised only by the buttons after Duration is updated; setting Duration from code does not
    ''' raise it.
    ''' </summary>
    Public Event DurationChanged(ByVal sender As Object, ByVal e As TimeSpanPickerEventArgs)

    ''' <summary>
    ''' Backing value for Duration; it is written only by the Duration setter, which also refreshes
    ''' the three text boxes.
    ''' </summary>
    Private _Duration As TimeSpan

    Public Property Duration As TimeSpan
        Get
            Return _Duration
        End Get
        Set(value As TimeSpan)
            ' Negative values are clamped to zero rather than rejected.
            If value < New TimeSpan(0, 0, 0) Then
                value = New TimeSpan(0, 0, 0)
            End If
            ' Stored after clamping, so _Duration is never negative.
            _Duration = value
            ' Days are folded into hours so spans past a day still show total hours, e.g. 1 day 6
            ' h displays "30".
            textboxHours.Text = (value.Days * 24 + value.Hours).ToString("D2")
            ' Minutes and seconds are each 0–59, so "D2" pads them to two digits, e.g. 5 shows
            ' "05".
            textboxMinutes.Text = value.Minutes.ToString("D2")
            textboxSeconds.Text = value.Seconds.ToString("D2")
        End Set
    End Property

    ''' <summary>
    ''' Steps up by an hour only while total hours are under 99, e.g. 98:30:00 becomes 99:30:00, but
    ''' 99:10:00 stays unchanged and raises no event.
    ''' </summary>
    Private Sub buttonHoursUp_Click(sender As Object, e As RoutedEventArgs) Handles buttonHoursUp.Click
        'INC
        If Duration.Hours + Duration.Days * 24 < 99 Then
            Duration = Duration + TimeSpan.FromHours(1)
            RaiseEvent DurationChanged(Me, New TimeSpanPickerEventArgs(Duration))
        End If
    End Sub

    ''' <summary>
    ''' A total above zero hours guarantees a full hour to remove, so the result never needs
    ''' clamping; 0:45:00 is left alone.
    ''' </summary>
    Private Sub buttonHoursDown_Click(sender As Object, e As RoutedEventArgs) Handles buttonHoursDown.Click
        'DEC
        If Duration.Hours + Duration.Days * 24 > 0 Then
            Duration = Duration - TimeSpan.FromHours(1)
            RaiseEvent DurationChanged(Me, New TimeSpanPickerEventArgs(Duration))
        End If
    End Sub

    ''' <summary>
    ''' The limit 99:59:00 lets one more minute land at most on 99:59:59, e.g. 99:58:59 goes to
    ''' 99:59:59.
    ''' </summary>
    Private Sub buttonMinutesUp_Click(sender As Object, e As RoutedEventArgs) Handles buttonMinutesUp.Click
        'INC
        If Duration < New TimeSpan(99, 59, 0) Then
            Duration = Duration + TimeSpan.FromMinutes(1)
            RaiseEvent DurationChanged(Me, New TimeSpanPickerEventArgs(Duration))
        End If
    End Sub

    ''' <summary>
    ''' TotalMinutes includes seconds, so 0:00:59 counts as under one minute and is not decreased.
    ''' </summary>
    Private Sub buttonMinutesDown_Click(sender As Object, e As RoutedEventArgs) Handles buttonMinutesDown.Click
        'DEC
        If Duration.TotalMinutes >= 1 Then
            Duration = Duration - TimeSpan.FromMinutes(1)
            RaiseEvent DurationChanged(Me, New TimeSpanPickerEventArgs(Duration))
        End If
    End Sub

    ''' <summary>
    ''' Drops to the previous multiple of five whole minutes: 12 min gives 10, and exactly 10 gives
    ''' 5 because a zero remainder becomes a full step. Leftover seconds are kept.
    ''' </summary>
    Private Function RoundDown5Min(ts As TimeSpan) As TimeSpan
        Dim m As Integer = Int(ts.TotalMinutes) Mod 5
        If m = 0 Then m = 5
        Return ts - TimeSpan.FromMinutes(m)
    End Function

    ''' <summary>
    ''' Rises to the next multiple of five: 12 min gives 15, and exactly 15 gives 20 since a zero
    ''' remainder yields a full step of five.
    ''' </summary>
    Private Function RoundUp5Min(ts As TimeSpan) As TimeSpan
        Dim m As Integer = 5 - Int(ts.TotalMinutes) Mod 5
        Return ts + TimeSpan.FromMinutes(m)
    End Function

    Private Sub buttonSecondsUp_Click(sender As Object, e As RoutedEventArgs) Handles buttonSecondsUp.Click
        'INC
        If Duration < New TimeSpan(99, 59, 59) Then
            Duration = Duration + TimeSpan.FromSeconds(1)
            RaiseEvent DurationChanged(Me, New TimeSpanPickerEventArgs(Duration))
        End If
    End Sub

    ''' <summary>
    ''' Uses the same whole-unit guard as the minutes button, so the value stops at zero.
    ''' </summary>
    Private Sub buttonSecondsDown_Click(sender As Object, e As RoutedEventArgs) Handles buttonSecondsDown.Click
        'DEC
        If Duration.TotalSeconds >= 1 Then
            Duration = Duration - TimeSpan.FromSeconds(1)
            RaiseEvent DurationChanged(Me, New TimeSpanPickerEventArgs(Duration))
        End If
    End Sub

    ''' <summary>
    ''' Applies the same rule in seconds: 7 s gives 5, and 5 s gives 0.
    ''' </summary>
    Private Function RoundDown5Sec(ts As TimeSpan) As TimeSpan
        Dim s As Integer = Int(ts.TotalSeconds) Mod 5
        If s = 0 Then s = 5
        Return ts - TimeSpan.FromSeconds(s)
    End Function

    Private Function RoundUp5Sec(ts As TimeSpan) As TimeSpan
        Dim s As Integer = 5 - Int(ts.TotalSeconds) Mod 5
        Return ts + TimeSpan.FromSeconds(s)
    End Function

End Class

''' <summary>
''' Carries the duration as it stood right after a button changed it.
''' </summary>
Public Class TimeSpanPickerEventArgs
    Inherits EventArgs

    Public Property NewDuration As TimeSpan

    Public Sub New(d As TimeSpan)
        NewDuration = d
    End Sub
End Class
