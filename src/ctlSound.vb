''' <summary>
''' Edits one Sound through a row of controls. The constructor copies the Sound's file name, volume,
''' enabled flag and trigger time into the controls, and each control's change handler writes its
''' value back and raises ValueChanged. Play toggles playback, and the Sound's events update the
''' caption and length label, or disable the row on failure. Delete closes the sound before
''' notifying the owner.
''' </summary>
Public Class ctlSound
    Public WithEvents Sound As Sound

    Event Delete(ByVal sender As Object, ByVal e As EventArgs)
    Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    Sub New(Sound As Sound)
        ' This call is required by the designer.
        InitializeComponent()

        ' Sound must be set first, because setting the controls below fires their change handlers,
        ' which write to Sound.
        Me.Sound = Sound
        lblFilename.Text = IO.Path.GetFileName(Me.Sound.Path)
        ' The spinner holds ten times the volume, so 0.5 shows as 5 and a spinner value of 7
        ' stores 0.7.
        nudVolume.Value = Me.Sound.Volume * 10
        cbEnabled.Checked = Me.Sound.Enabled
        nudSeconds.Value = Me.Sound.TriggerTime

        If Not Sound.Reset() Then
            MediaErrorOpening_Event(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Sound.Close()
        RaiseEvent Delete(Me, EventArgs.Empty)
    End Sub

    Private Sub nudSeconds_ValueChanged(sender As Object, e As EventArgs) Handles nudSeconds.ValueChanged
        Sound.TriggerTime = nudSeconds.Value
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub nudVolume_ValueChanged(sender As Object, e As EventArgs) Handles nudVolume.ValueChanged
        Sound.Volume = nudVolume.Value / 10
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub cbEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles cbEnabled.CheckedChanged
        Sound.Enabled = cbEnabled.Checked
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub btnPlay_Click(sender As Object, e As EventArgs) Handles btnPlay.Click
        ' Reset serves as stop here.
        If Sound.IsPlaying Then
            Sound.Reset()
            btnPlay.Text = "Play"
        Else
            Sound.Play()
            btnPlay.Text = "Stop"
        End If
    End Sub

    Private Sub MediaStopped_Event(sender As Object, e As EventArgs) Handles Sound.MediaStopped
        btnPlay.Text = "Play"
    End Sub

    Private Sub MediaOpened_Event(sender As Object, e As EventArgs) Handles Sound.MediaOpened
        lblLength.Text = Format(Sound.Length.TotalSeconds, "F1")
    End Sub

    Private Sub MediaErrorOpening_Event(sender As Object, e As EventArgs) Handles Sound.MediaFailed
        ' Unchecking fires cbEnabled_CheckedChanged, which also turns the Sound's Enabled flag
        ' off.
        cbEnabled.Checked = False
        cbEnabled.Enabled = False
        btnPlay.Visible = False
        nudSeconds.Visible = False
        nudVolume.Visible = False
        lblLength.Visible = False
        lblFilename.ForeColor = Color.Red
    End Sub

End Class
