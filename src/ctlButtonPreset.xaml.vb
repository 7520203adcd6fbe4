''' <summary>
''' A preset button that shows a TimeSpan as clock text in its label, with ShowHours choosing the
''' format, and raises Click when pressed.
''' </summary>
Public Class ButtonPreset
    Implements System.ComponentModel.INotifyPropertyChanged

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

    Private _ShowHours As Boolean
    Public Property ShowHours() As Boolean
        Get
            Return _ShowHours
        End Get
        Set(value As Boolean)
            ' The label is redrawn from the stored _Time, so changing ShowHours takes effect at
            ' once; this formatting matches the Time setter and the two must be kept in step.
            _ShowHours = value
            ' Under an hour with ShowHours off, the text is "MM:SS", so 0:05:07 gives "05:07".
            ' Otherwise days are folded into hours, so 1.02:03:04 gives "26:03:04".
            If (_Time < New TimeSpan(1, 0, 0) And ShowHours = False) Then
                label.Content = _
                    _Time.Minutes.ToString("D2") & ":" & _
                    _Time.Seconds.ToString("D2")
            Else
                label.Content = _
                    ((_Time.Days * 24) + _Time.Hours).ToString("D2") & ":" & _
                    _Time.Minutes.ToString("D2") & ":" & _
                    _Time.Seconds.ToString("D2")
            End If
        End Set
    End Property
    Private _Time As TimeSpan
    Public Property Time() As TimeSpan
        Get
            Return _Time
        End Get
        Set(value As TimeSpan)
            _Time = value
            ' Same rule as in ShowHours, so 00:45:00 shows "45:00", or "00:45:00" when ShowHours
            ' is True.
            If (_Time < New TimeSpan(1, 0, 0) And ShowHours = False) Then
                label.Content = _
                    _Time.Minutes.ToString("D2") & ":" & _
                    _Time.Seconds.ToString("D2")
            Else
                label.Content = _
                    ((_Time.Days * 24) + _Time.Hours).ToString("D2") & ":" & _
                    _Time.Minutes.ToString("D2") & ":" & _
                    _Time.Seconds.ToString("D2")
            End If
        End Set
    End Property

    Public Event Click As EventHandler

    Private Sub ButtonPreset_Click(sender As Object, e As Windows.RoutedEventArgs)
        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub
End Class
