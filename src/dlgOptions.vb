''' <summary>
''' Options dialog that edits a clone of Config.Settings and writes it back only when closed with
''' OK. The constructor fills the controls from the clone, and the display selector and sound rows
''' change the clone as the user works. Every other control is read back in FormClosed. On OK that
''' handler sets ScreenChanged, marks cues a running countdown has already passed as played, hands
''' still-playing old sounds to PlayingSounds and closes the rest, then swaps the clone in. On any
''' other result it closes the clone's sounds and leaves Config.Settings as it was.
''' </summary>
Public Class dlgOptions

    ''' <summary>
    ''' Sounds of the old settings that were still playing when OK was pressed. Never Nothing.
    ''' </summary>
    Public PlayingSounds As New List(Of Sound)
    ''' <summary>
    ''' True after OK when LastUsedDisplay or DisplayHide changed.
    ''' </summary>
    Public ScreenChanged As Boolean = False

    Private Config As Config
    Private CountDown As CountDown
    ''' <summary>
    ''' Deep copy that the dialog edits. It replaces Config.Settings only on OK.
    ''' </summary>
    Private NewSettings As Settings

    Public Sub New(Config As Config, CountDown As CountDown)
        InitializeComponent()

        Me.Config = Config
        Me.CountDown = CountDown
        NewSettings = DirectCast(Config.Settings.Clone(), Settings)

        dsDisplay.LastUsedDisplay = NewSettings.LastUsedDisplay
        cbDisplayHide.Checked = NewSettings.DisplayHide
        pnlBackgroundColor.BackColor = ColorTranslator.FromHtml(NewSettings.DisplayBackgroundColor)
        cbBackgroundTransparent.Checked = NewSettings.DisplayBackgroundTransparent
        ' NumericUpDown throws if the stored value is outside the control's Minimum and Maximum.
        nudBrightness.Value = CDec(NewSettings.DisplayWindowBrightness)

        ' Whole minutes may exceed 59, e.g. 1:05:30 shows 65 min and 30 s; FormClosed rebuilds the
        ' same TimeSpan from these two fields.
        nudAmberMinutes.Value = Math.Floor(NewSettings.AmberTime.TotalMinutes)
        nudAmberSeconds.Value = NewSettings.AmberTime.Seconds
        nudRedMinutes.Value = Math.Floor(NewSettings.RedTime.TotalMinutes)
        nudRedSeconds.Value = NewSettings.RedTime.Seconds
        cbStopAtZero.Checked = NewSettings.StopAtZero
        cbShowHours.Checked = NewSettings.ShowHours
        cbCountdownIsWhite.Checked = NewSettings.CountdownIsWhite
        cbShowProgressBar.Checked = NewSettings.ShowProgressBar
        cbShowClockWithTimer.Checked = NewSettings.ShowClockWithTimer
        ' Items are in FormatOption order 1, 2, 3.
        If NewSettings.TimeRemainingStringFormat >= 1 AndAlso NewSettings.TimeRemainingStringFormat <= 3 Then
            ' A format outside 1 to 3 leaves the combo unselected, and FormClosed then keeps the
            ' stored value.
            cboTimeFormat.SelectedIndex = NewSettings.TimeRemainingStringFormat - 1
        End If

        nudWebPort.Value = NewSettings.WebPort
        nudHiveId.Value = NewSettings.udpId
        cbCheckForUpdate.Checked = NewSettings.CheckForUpdate

        For Each s As Sound In NewSettings.Sounds
            AddSoundRow(s)
        Next
    End Sub

    Private Sub dlgOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dsDisplay.Setup()
    End Sub

    Private Sub dsDisplay_ChangeScreen(sender As Object, e As ctlDisplaySelect.ScreenEventArgs) Handles dsDisplay.ChangeScreen
        ' Written to the clone at once, unlike most fields, which are only read back on close.
        NewSettings.LastUsedDisplay = e.Index
    End Sub

    Private Sub btnBackgroundColor_Click(sender As Object, e As EventArgs) Handles btnBackgroundColor.Click
        Using dlg As New ColorDialog
            dlg.Color = pnlBackgroundColor.BackColor
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                pnlBackgroundColor.BackColor = dlg.Color
            End If
        End Using
    End Sub

    Private Sub btnAddSound_Click(sender As Object, e As EventArgs) Handles btnAddSound.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Audio files (*.wav;*.mp3;*.wma;*.m4a)|*.wav;*.mp3;*.wma;*.m4a|All files (*.*)|*.*"
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                Dim s As New Sound(dlg.FileName)
                ' Added to the clone straight away; if the dialog is cancelled, FormClosed closes
                ' it with the clone's other sounds.
                NewSettings.Sounds.Add(s)
                AddSoundRow(s)
            End If
        End Using
    End Sub

    Private Sub AddSoundRow(s As Sound)
        Dim row As New ctlSound(s)
        ' Leaves room for the vertical scroll bar and the row's margins, so a row fits the panel's
        ' width.
        row.Width = flpSounds.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - row.Margin.Horizontal
        AddHandler row.Delete, AddressOf SoundRow_Delete
        flpSounds.Controls.Add(row)
    End Sub

    Private Sub SoundRow_Delete(sender As Object, e As EventArgs)
        Dim row As ctlSound = DirectCast(sender, ctlSound)
        ' Unhooked before Dispose, so the disposed row no longer holds a reference back to the
        ' dialog.
        RemoveHandler row.Delete, AddressOf SoundRow_Delete
        NewSettings.Sounds.Remove(row.Sound)
        flpSounds.Controls.Remove(row)
        row.Dispose()
    End Sub

    Private Sub dlgOptions_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Any result but OK discards the clone, closing each of its sounds, including those added
        ' in this session.
        If Me.DialogResult <> DialogResult.OK Then
            For Each s As Sound In NewSettings.Sounds
                s.Close()
            Next
            Return
        End If

        NewSettings.DisplayHide = cbDisplayHide.Checked
        Dim c As Color = pnlBackgroundColor.BackColor
        ' Stored as #RRGGBB with alpha dropped, e.g. R 255, G 128, B 0 gives "#FF8000".
        NewSettings.DisplayBackgroundColor = String.Format("#{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B)
        NewSettings.DisplayBackgroundTransparent = cbBackgroundTransparent.Checked
        NewSettings.DisplayWindowBrightness = CDbl(nudBrightness.Value)

        ' TimeSpan carries surplus minutes into hours, so 65 min 30 s becomes 1:05:30.
        NewSettings.AmberTime = New TimeSpan(0, CInt(nudAmberMinutes.Value), CInt(nudAmberSeconds.Value))
        NewSettings.RedTime = New TimeSpan(0, CInt(nudRedMinutes.Value), CInt(nudRedSeconds.Value))
        NewSettings.StopAtZero = cbStopAtZero.Checked
        NewSettings.ShowHours = cbShowHours.Checked
        NewSettings.CountdownIsWhite = cbCountdownIsWhite.Checked
        NewSettings.ShowProgressBar = cbShowProgressBar.Checked
        NewSettings.ShowClockWithTimer = cbShowClockWithTimer.Checked
        If cboTimeFormat.SelectedIndex >= 0 Then
            NewSettings.TimeRemainingStringFormat = cboTimeFormat.SelectedIndex + 1
        End If

        NewSettings.WebPort = CInt(nudWebPort.Value)
        NewSettings.udpId = CInt(nudHiveId.Value)
        NewSettings.CheckForUpdate = cbCheckForUpdate.Checked

        ' Compared while Config.Settings still holds the old values; this must run before the swap
        ' below.
        ScreenChanged = NewSettings.LastUsedDisplay <> Config.Settings.LastUsedDisplay OrElse
                        NewSettings.DisplayHide <> Config.Settings.DisplayHide

        ' Cues already past the running countdown's remaining time are marked played, so they
        ' do not fire late.
        If CountDown.IsRunning Then
            For Each s As Sound In NewSettings.Sounds
                ' Uses the remaining time as the dialog closes.
                s.UpdateHasPlayed(CountDown.TimeRemaining())
            Next
        End If

        ' Old sounds still playing are handed to the caller through PlayingSounds rather than cut
        ' off; the rest are closed here.
        For Each s As Sound In Config.Settings.Sounds
            If s.IsPlaying Then
                PlayingSounds.Add(s)
            Else
                s.Close()
            End If
        Next

        ' The swap comes last, so every comparison above sees the old settings.
        Config.Settings = NewSettings
    End Sub

End Class
