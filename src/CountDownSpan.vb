' A plain holder for one colour band or time value: a time, the brush to draw it with, an optional
' display string and a Col tag. CountDown uses one for each threshold, and CountDownEventArgs uses
' one to carry the remaining time. It has no logic of its own.
Imports System.Windows.Media

Public Class CountdownSpan
    Public Enum Col
        Green = 0
        Amber = 1
        Red = 2
    End Enum

    Private _Time As TimeSpan
    Private _ColorBrush As SolidColorBrush
    Private _TimeString As String
    Private _Color As Col

    ''' <summary>
    ''' Only the tag is set; Time starts at zero and the brush and string stay Nothing until
    ''' assigned.
    ''' </summary>
    Public Sub New(ByVal col As Col)
        Me.Color = col
    End Sub

    Public Property Time As TimeSpan
        Get
            Return _Time
        End Get
        Set
            _Time = Value
        End Set
    End Property

    Public Property ColorBrush As SolidColorBrush
        Get
            Return _ColorBrush
        End Get
        Set
            _ColorBrush = Value
        End Set
    End Property

    Public Property TimeString As String
        Get
            Return _TimeString
        End Get
        Set
            _TimeString = Value
        End Set
    End Property

    Public Property Color As Col
        Get
            Return _Color
        End Get
        Set
            _Color = Value
        End Set
    End Property

End Class
