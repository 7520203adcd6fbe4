' Shows short "flash" messages in a WPF TextBlock, one at a time and in arrival order, and shows
' the default text whenever no message is due. Flash adds a FlashItem to FlashQ and calls Update.
' Update shows the next item only when CurrentFlash is empty, and starts the DispatcherTimer for
' that item's Duration. Tick clears CurrentFlash and calls Update again, which moves the queue
' along. Reset stops the timer and empties both the queue and CurrentFlash.
Imports System.Windows.Controls
Imports System.Windows.Threading

Public Class InfoBar


    ''' <summary>
    ''' Wraps a Queue and keeps the most recently enqueued item in Last, even after that item has
    ''' been dequeued, until Clear runs.
    ''' </summary>
    Public Class FlashQueue
        Private ReadOnly _inner As New Queue(Of FlashItem)
        Public ReadOnly Property Count
            Get
                Return _inner.Count
            End Get
        End Property
        Public Last As FlashItem
        Public Sub Enqueue(item As FlashItem)
            _inner.Enqueue(item)
            Last = item
        End Sub
        Public Sub Clear()
            _inner.Clear()
            Last = Nothing
        End Sub
        Public Function Dequeue()
            Return _inner.Dequeue
        End Function
        Public Function Peek()
            Return _inner.Peek
        End Function
    End Class
    Public Class FlashItem
        Public Text As String
        Public Duration As TimeSpan
    End Class

    Private _DefaultText As String
    Public Property DefaultText() As String
        Set
            _DefaultText = Value
            ' This shows the new default at once, even over a flash; the next Tick then shows the
            ' next queued item or the default.
            SetText(Value)
        End Set
        Get
            Return _DefaultText
        End Get
    End Property
    Public NoRepeat As Boolean = True
    Public DefaultDuration As TimeSpan = TimeSpan.FromSeconds(5)
    Private InfoObject As TextBlock
    Private FlashQ As New FlashQueue
    Private CurrentFlash As FlashItem = Nothing
    Private WithEvents Timer As New System.Windows.Threading.DispatcherTimer(DispatcherPriority.Normal)


    Public Sub New(DefaultText As String, DefaultDuration As TimeSpan, InfoObject As TextBlock)
        ' This runs before InfoObject is assigned, so SetText in the setter does nothing here; the
        ' Update call at the end shows the text.
        Me.DefaultText = DefaultText
        Me.InfoObject = InfoObject
        Me.DefaultDuration = DefaultDuration
        AddHandler Timer.Tick, AddressOf Tick
        Update()
    End Sub

    Public Sub Reset()
        Timer.Stop()
        FlashQ.Clear()
        CurrentFlash = Nothing
        Update()
    End Sub

    Public Sub Update()
        ' A running flash is never cut short by later Flash calls; only Tick or Reset clears it.
        If CurrentFlash Is Nothing Then
            If (FlashQ.Count > 0) Then
                CurrentFlash = FlashQ.Dequeue()

                Timer.Interval = CurrentFlash.Duration
                SetText(CurrentFlash.Text)
                Timer.Start()
            Else
                SetText(DefaultText)
            End If
        End If
    End Sub

    Public Sub Flash(FlashText As String, Duration As TimeSpan)
        If (NoRepeat) Then
            ' With "Saved" last queued, Flash("Saved") is dropped; with an empty queue, it is
            ' dropped only while "Saved" is on screen.
            If (FlashQ.Count > 0) Then
                If FlashQ.Last.Text = FlashText Then
                    Return
                End If
            Else
                If Not CurrentFlash Is Nothing AndAlso CurrentFlash.Text = FlashText Then
                    Return
                End If
            End If
        End If

        Dim NewFlash As New FlashItem
        NewFlash.Text = FlashText
        NewFlash.Duration = Duration
        FlashQ.Enqueue(NewFlash)
        Update()
    End Sub

    Public Sub Flash(FlashText As String)
        Flash(FlashText, DefaultDuration)
    End Sub

    Public Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' The timer is stopped first so it can't fire again on the old interval; Update restarts
        ' it with the next item's duration.
        Timer.Stop()
        CurrentFlash = Nothing
        Update()
    End Sub

    Public Sub SetText(ByVal newText As String)
        ' SetText can be called before InfoObject is set, or with Nothing, without failing.
        If (Not InfoObject Is Nothing) Then
            InfoObject.Text = newText
        End If
    End Sub
End Class
