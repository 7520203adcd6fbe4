<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dlgOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.grpDisplay = New System.Windows.Forms.GroupBox()
        Me.dsDisplay = New ctlDisplaySelect()
        Me.cbDisplayHide = New System.Windows.Forms.CheckBox()
        Me.btnBackgroundColor = New System.Windows.Forms.Button()
        Me.pnlBackgroundColor = New System.Windows.Forms.Panel()
        Me.cbBackgroundTransparent = New System.Windows.Forms.CheckBox()
        Me.lblBrightness = New System.Windows.Forms.Label()
        Me.nudBrightness = New System.Windows.Forms.NumericUpDown()
        Me.grpTimer = New System.Windows.Forms.GroupBox()
        Me.lblAmberTime = New System.Windows.Forms.Label()
        Me.nudAmberMinutes = New System.Windows.Forms.NumericUpDown()
        Me.nudAmberSeconds = New System.Windows.Forms.NumericUpDown()
        Me.lblRedTime = New System.Windows.Forms.Label()
        Me.nudRedMinutes = New System.Windows.Forms.NumericUpDown()
        Me.nudRedSeconds = New System.Windows.Forms.NumericUpDown()
        Me.cbStopAtZero = New System.Windows.Forms.CheckBox()
        Me.cbShowHours = New System.Windows.Forms.CheckBox()
        Me.cbCountdownIsWhite = New System.Windows.Forms.CheckBox()
        Me.cbShowProgressBar = New System.Windows.Forms.CheckBox()
        Me.cbShowClockWithTimer = New System.Windows.Forms.CheckBox()
        Me.lblTimeFormat = New System.Windows.Forms.Label()
        Me.cboTimeFormat = New System.Windows.Forms.ComboBox()
        Me.grpNetwork = New System.Windows.Forms.GroupBox()
        Me.lblWebPort = New System.Windows.Forms.Label()
        Me.nudWebPort = New System.Windows.Forms.NumericUpDown()
        Me.lblHiveId = New System.Windows.Forms.Label()
        Me.nudHiveId = New System.Windows.Forms.NumericUpDown()
        Me.cbCheckForUpdate = New System.Windows.Forms.CheckBox()
        Me.grpSounds = New System.Windows.Forms.GroupBox()
        Me.flpSounds = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnAddSound = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpDisplay.SuspendLayout()
        Me.grpTimer.SuspendLayout()
        Me.grpNetwork.SuspendLayout()
        Me.grpSounds.SuspendLayout()
        CType(Me.nudBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAmberMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAmberSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRedMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRedSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWebPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHiveId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpDisplay
        '
        Me.grpDisplay.Controls.Add(Me.dsDisplay)
        Me.grpDisplay.Controls.Add(Me.cbDisplayHide)
        Me.grpDisplay.Controls.Add(Me.btnBackgroundColor)
        Me.grpDisplay.Controls.Add(Me.pnlBackgroundColor)
        Me.grpDisplay.Controls.Add(Me.cbBackgroundTransparent)
        Me.grpDisplay.Controls.Add(Me.lblBrightness)
        Me.grpDisplay.Controls.Add(Me.nudBrightness)
        Me.grpDisplay.ForeColor = System.Drawing.Color.LightGray
        Me.grpDisplay.Location = New System.Drawing.Point(6, 6)
        Me.grpDisplay.Name = "grpDisplay"
        Me.grpDisplay.Size = New System.Drawing.Size(380, 352)
        Me.grpDisplay.TabIndex = 0
        Me.grpDisplay.TabStop = False
        Me.grpDisplay.Text = "Display"
        '
        'dsDisplay
        '
        Me.dsDisplay.Location = New System.Drawing.Point(12, 20)
        Me.dsDisplay.Name = "dsDisplay"
        Me.dsDisplay.Size = New System.Drawing.Size(300, 200)
        Me.dsDisplay.TabIndex = 1
        '
        'cbDisplayHide
        '
        Me.cbDisplayHide.AutoSize = True
        Me.cbDisplayHide.Location = New System.Drawing.Point(12, 230)
        Me.cbDisplayHide.Name = "cbDisplayHide"
        Me.cbDisplayHide.Size = New System.Drawing.Size(138, 17)
        Me.cbDisplayHide.TabIndex = 2
        Me.cbDisplayHide.Text = "Hide display window"
        Me.cbDisplayHide.UseVisualStyleBackColor = True
        '
        'btnBackgroundColor
        '
        Me.btnBackgroundColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.btnBackgroundColor.ForeColor = System.Drawing.Color.LightGray
        Me.btnBackgroundColor.Location = New System.Drawing.Point(12, 256)
        Me.btnBackgroundColor.Name = "btnBackgroundColor"
        Me.btnBackgroundColor.Size = New System.Drawing.Size(130, 23)
        Me.btnBackgroundColor.TabIndex = 3
        Me.btnBackgroundColor.Text = "Background colour..."
        Me.btnBackgroundColor.UseVisualStyleBackColor = False
        '
        'pnlBackgroundColor
        '
        Me.pnlBackgroundColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBackgroundColor.Location = New System.Drawing.Point(150, 258)
        Me.pnlBackgroundColor.Name = "pnlBackgroundColor"
        Me.pnlBackgroundColor.Size = New System.Drawing.Size(40, 19)
        Me.pnlBackgroundColor.TabIndex = 4
        '
        'cbBackgroundTransparent
        '
        Me.cbBackgroundTransparent.AutoSize = True
        Me.cbBackgroundTransparent.Location = New System.Drawing.Point(12, 288)
        Me.cbBackgroundTransparent.Name = "cbBackgroundTransparent"
        Me.cbBackgroundTransparent.Size = New System.Drawing.Size(156, 17)
        Me.cbBackgroundTransparent.TabIndex = 5
        Me.cbBackgroundTransparent.Text = "Transparent background"
        Me.cbBackgroundTransparent.UseVisualStyleBackColor = True
        '
        'lblBrightness
        '
        Me.lblBrightness.AutoSize = True
        Me.lblBrightness.Location = New System.Drawing.Point(12, 318)
        Me.lblBrightness.Name = "lblBrightness"
        Me.lblBrightness.Size = New System.Drawing.Size(60, 13)
        Me.lblBrightness.TabIndex = 6
        Me.lblBrightness.Text = "Brightness"
        '
        'nudBrightness
        '
        Me.nudBrightness.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.nudBrightness.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudBrightness.DecimalPlaces = 1
        Me.nudBrightness.ForeColor = System.Drawing.Color.LightGray
        Me.nudBrightness.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudBrightness.Location = New System.Drawing.Point(100, 316)
        Me.nudBrightness.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudBrightness.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudBrightness.Name = "nudBrightness"
        Me.nudBrightness.Size = New System.Drawing.Size(60, 20)
        Me.nudBrightness.TabIndex = 7
        '
        'grpTimer
        '
        Me.grpTimer.Controls.Add(Me.lblAmberTime)
        Me.grpTimer.Controls.Add(Me.nudAmberMinutes)
        Me.grpTimer.Controls.Add(Me.nudAmberSeconds)
        Me.grpTimer.Controls.Add(Me.lblRedTime)
        Me.grpTimer.Controls.Add(Me.nudRedMinutes)
        Me.grpTimer.Controls.Add(Me.nudRedSeconds)
        Me.grpTimer.Controls.Add(Me.cbStopAtZero)
        Me.grpTimer.Controls.Add(Me.cbShowHours)
        Me.grpTimer.Controls.Add(Me.cbCountdownIsWhite)
        Me.grpTimer.Controls.Add(Me.cbShowProgressBar)
        Me.grpTimer.Controls.Add(Me.cbShowClockWithTimer)
        Me.grpTimer.Controls.Add(Me.lblTimeFormat)
        Me.grpTimer.Controls.Add(Me.cboTimeFormat)
        Me.grpTimer.ForeColor = System.Drawing.Color.LightGray
        Me.grpTimer.Location = New System.Drawing.Point(394, 6)
        Me.grpTimer.Name = "grpTimer"
        Me.grpTimer.Size = New System.Drawing.Size(380, 212)
        Me.grpTimer.TabIndex = 8
        Me.grpTimer.TabStop = False
        Me.grpTimer.Text = "Timer"
        '
        'lblAmberTime
        '
        Me.lblAmberTime.AutoSize = True
        Me.lblAmberTime.Location = New System.Drawing.Point(12, 24)
        Me.lblAmberTime.Name = "lblAmberTime"
        Me.lblAmberTime.Size = New System.Drawing.Size(126, 13)
        Me.lblAmberTime.TabIndex = 9
        Me.lblAmberTime.Text = "Amber time (min, sec)"
        '
        'nudAmberMinutes
        '
        Me.nudAmberMinutes.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.nudAmberMinutes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudAmberMinutes.ForeColor = System.Drawing.Color.LightGray
        Me.nudAmberMinutes.Location = New System.Drawing.Point(170, 22)
        Me.nudAmberMinutes.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudAmberMinutes.Name = "nudAmberMinutes"
        Me.nudAmberMinutes.Size = New System.Drawing.Size(60, 20)
        Me.nudAmberMinutes.TabIndex = 10
        '
        'nudAmberSeconds
        '
        Me.nudAmberSeconds.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.nudAmberSeconds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudAmberSeconds.ForeColor = System.Drawing.Color.LightGray
        Me.nudAmberSeconds.Location = New System.Drawing.Point(236, 22)
        Me.nudAmberSeconds.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nudAmberSeconds.Name = "nudAmberSeconds"
        Me.nudAmberSeconds.Size = New System.Drawing.Size(50, 20)
        Me.nudAmberSeconds.TabIndex = 11
        '
        'lblRedTime
        '
        Me.lblRedTime.AutoSize = True
        Me.lblRedTime.Location = New System.Drawing.Point(12, 50)
        Me.lblRedTime.Name = "lblRedTime"
        Me.lblRedTime.Size = New System.Drawing.Size(114, 13)
        Me.lblRedTime.TabIndex = 12
        Me.lblRedTime.Text = "Red time (min, sec)"
        '
        'nudRedMinutes
        '
        Me.nudRedMinutes.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.nudRedMinutes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudRedMinutes.ForeColor = System.Drawing.Color.LightGray
        Me.nudRedMinutes.Location = New System.Drawing.Point(170, 48)
        Me.nudRedMinutes.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudRedMinutes.Name = "nudRedMinutes"
        Me.nudRedMinutes.Size = New System.Drawing.Size(60, 20)
        Me.nudRedMinutes.TabIndex = 13
        '
        'nudRedSeconds
        '
        Me.nudRedSeconds.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.nudRedSeconds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudRedSeconds.ForeColor = System.Drawing.Color.LightGray
        Me.nudRedSeconds.Location = New System.Drawing.Point(236, 48)
        Me.nudRedSeconds.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nudRedSeconds.Name = "nudRedSeconds"
        Me.nudRedSeconds.Size = New System.Drawing.Size(50, 20)
        Me.nudRedSeconds.TabIndex = 14
        '
        'cbStopAtZero
        '
        Me.cbStopAtZero.AutoSize = True
        Me.cbStopAtZero.Location = New System.Drawing.Point(12, 78)
        Me.cbStopAtZero.Name = "cbStopAtZero"
        Me.cbStopAtZero.Size = New System.Drawing.Size(96, 17)
        Me.cbStopAtZero.TabIndex = 15
        Me.cbStopAtZero.Text = "Stop at zero"
        Me.cbStopAtZero.UseVisualStyleBackColor = True
        '
        'cbShowHours
        '
        Me.cbShowHours.AutoSize = True
        Me.cbShowHours.Location = New System.Drawing.Point(190, 78)
        Me.cbShowHours.Name = "cbShowHours"
        Me.cbShowHours.Size = New System.Drawing.Size(84, 17)
        Me.cbShowHours.TabIndex = 16
        Me.cbShowHours.Text = "Show hours"
        Me.cbShowHours.UseVisualStyleBackColor = True
        '
        'cbCountdownIsWhite
        '
        Me.cbCountdownIsWhite.AutoSize = True
        Me.cbCountdownIsWhite.Location = New System.Drawing.Point(12, 104)
        Me.cbCountdownIsWhite.Name = "cbCountdownIsWhite"
        Me.cbCountdownIsWhite.Size = New System.Drawing.Size(114, 17)
        Me.cbCountdownIsWhite.TabIndex = 17
        Me.cbCountdownIsWhite.Text = "White countdown"
        Me.cbCountdownIsWhite.UseVisualStyleBackColor = True
        '
        'cbShowProgressBar
        '
        Me.cbShowProgressBar.AutoSize = True
        Me.cbShowProgressBar.Location = New System.Drawing.Point(190, 104)
        Me.cbShowProgressBar.Name = "cbShowProgressBar"
        Me.cbShowProgressBar.Size = New System.Drawing.Size(126, 17)
        Me.cbShowProgressBar.TabIndex = 18
        Me.cbShowProgressBar.Text = "Show progress bar"
        Me.cbShowProgressBar.UseVisualStyleBackColor = True
        '
        'cbShowClockWithTimer
        '
        Me.cbShowClockWithTimer.AutoSize = True
        Me.cbShowClockWithTimer.Location = New System.Drawing.Point(12, 130)
        Me.cbShowClockWithTimer.Name = "cbShowClockWithTimer"
        Me.cbShowClockWithTimer.Size = New System.Drawing.Size(150, 17)
        Me.cbShowClockWithTimer.TabIndex = 19
        Me.cbShowClockWithTimer.Text = "Show clock with timer"
        Me.cbShowClockWithTimer.UseVisualStyleBackColor = True
        '
        'lblTimeFormat
        '
        Me.lblTimeFormat.AutoSize = True
        Me.lblTimeFormat.Location = New System.Drawing.Point(12, 163)
        Me.lblTimeFormat.Name = "lblTimeFormat"
        Me.lblTimeFormat.Size = New System.Drawing.Size(108, 13)
        Me.lblTimeFormat.TabIndex = 20
        Me.lblTimeFormat.Text = "Remote time format"
        '
        'cboTimeFormat
        '
        Me.cboTimeFormat.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.cboTimeFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeFormat.ForeColor = System.Drawing.Color.LightGray
        Me.cboTimeFormat.FormattingEnabled = True
        Me.cboTimeFormat.Items.AddRange(New Object() {"hh:mm:ss", "h:mm:ss / mm:ss", "h:mm:ss / m:ss"})
        Me.cboTimeFormat.Location = New System.Drawing.Point(170, 160)
        Me.cboTimeFormat.Name = "cboTimeFormat"
        Me.cboTimeFormat.Size = New System.Drawing.Size(150, 21)
        Me.cboTimeFormat.TabIndex = 21
        '
        'grpNetwork
        '
        Me.grpNetwork.Controls.Add(Me.lblWebPort)
        Me.grpNetwork.Controls.Add(Me.nudWebPort)
        Me.grpNetwork.Controls.Add(Me.lblHiveId)
        Me.grpNetwork.Controls.Add(Me.nudHiveId)
        Me.grpNetwork.Controls.Add(Me.cbCheckForUpdate)
        Me.grpNetwork.ForeColor = System.Drawing.Color.LightGray
        Me.grpNetwork.Location = New System.Drawing.Point(394, 224)
        Me.grpNetwork.Name = "grpNetwork"
        Me.grpNetwork.Size = New System.Drawing.Size(380, 134)
        Me.grpNetwork.TabIndex = 22
        Me.grpNetwork.TabStop = False
        Me.grpNetwork.Text = "Network"
        '
        'lblWebPort
        '
        Me.lblWebPort.AutoSize = True
        Me.lblWebPort.Location = New System.Drawing.Point(12, 24)
        Me.lblWebPort.Name = "lblWebPort"
        Me.lblWebPort.Size = New System.Drawing.Size(210, 13)
        Me.lblWebPort.TabIndex = 23
        Me.lblWebPort.Text = "Web port (used from the next start)"
        '
        'nudWebPort
        '
        Me.nudWebPort.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.nudWebPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudWebPort.ForeColor = System.Drawing.Color.LightGray
        Me.nudWebPort.Location = New System.Drawing.Point(230, 22)
        Me.nudWebPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudWebPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudWebPort.Name = "nudWebPort"
        Me.nudWebPort.Size = New System.Drawing.Size(70, 20)
        Me.nudWebPort.TabIndex = 24
        '
        'lblHiveId
        '
        Me.lblHiveId.AutoSize = True
        Me.lblHiveId.Location = New System.Drawing.Point(12, 50)
        Me.lblHiveId.Name = "lblHiveId"
        Me.lblHiveId.Size = New System.Drawing.Size(42, 13)
        Me.lblHiveId.TabIndex = 25
        Me.lblHiveId.Text = "Hive ID"
        '
        'nudHiveId
        '
        Me.nudHiveId.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.nudHiveId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudHiveId.ForeColor = System.Drawing.Color.LightGray
        Me.nudHiveId.Location = New System.Drawing.Point(230, 48)
        Me.nudHiveId.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudHiveId.Name = "nudHiveId"
        Me.nudHiveId.Size = New System.Drawing.Size(70, 20)
        Me.nudHiveId.TabIndex = 26
        '
        'cbCheckForUpdate
        '
        Me.cbCheckForUpdate.AutoSize = True
        Me.cbCheckForUpdate.Location = New System.Drawing.Point(12, 78)
        Me.cbCheckForUpdate.Name = "cbCheckForUpdate"
        Me.cbCheckForUpdate.Size = New System.Drawing.Size(126, 17)
        Me.cbCheckForUpdate.TabIndex = 27
        Me.cbCheckForUpdate.Text = "Check for updates"
        Me.cbCheckForUpdate.UseVisualStyleBackColor = True
        '
        'grpSounds
        '
        Me.grpSounds.Controls.Add(Me.flpSounds)
        Me.grpSounds.Controls.Add(Me.btnAddSound)
        Me.grpSounds.ForeColor = System.Drawing.Color.LightGray
        Me.grpSounds.Location = New System.Drawing.Point(6, 364)
        Me.grpSounds.Name = "grpSounds"
        Me.grpSounds.Size = New System.Drawing.Size(768, 236)
        Me.grpSounds.TabIndex = 28
        Me.grpSounds.TabStop = False
        Me.grpSounds.Text = "Sounds"
        '
        'flpSounds
        '
        Me.flpSounds.AutoScroll = True
        Me.flpSounds.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpSounds.Location = New System.Drawing.Point(6, 19)
        Me.flpSounds.Name = "flpSounds"
        Me.flpSounds.Size = New System.Drawing.Size(756, 176)
        Me.flpSounds.TabIndex = 29
        Me.flpSounds.WrapContents = False
        '
        'btnAddSound
        '
        Me.btnAddSound.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.btnAddSound.ForeColor = System.Drawing.Color.LightGray
        Me.btnAddSound.Location = New System.Drawing.Point(6, 203)
        Me.btnAddSound.Name = "btnAddSound"
        Me.btnAddSound.Size = New System.Drawing.Size(100, 23)
        Me.btnAddSound.TabIndex = 30
        Me.btnAddSound.Text = "Add sound..."
        Me.btnAddSound.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.ForeColor = System.Drawing.Color.LightGray
        Me.btnOK.Location = New System.Drawing.Point(618, 608)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 31
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.LightGray
        Me.btnCancel.Location = New System.Drawing.Point(699, 608)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 32
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'dlgOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(780, 640)
        Me.Controls.Add(Me.grpDisplay)
        Me.Controls.Add(Me.grpTimer)
        Me.Controls.Add(Me.grpNetwork)
        Me.Controls.Add(Me.grpSounds)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.ForeColor = System.Drawing.Color.LightGray
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.grpDisplay.ResumeLayout(False)
        Me.grpDisplay.PerformLayout()
        Me.grpTimer.ResumeLayout(False)
        Me.grpTimer.PerformLayout()
        Me.grpNetwork.ResumeLayout(False)
        Me.grpNetwork.PerformLayout()
        Me.grpSounds.ResumeLayout(False)
        Me.grpSounds.PerformLayout()
        CType(Me.nudBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAmberMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAmberSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRedMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRedSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWebPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHiveId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents dsDisplay As ctlDisplaySelect
    Friend WithEvents cbDisplayHide As System.Windows.Forms.CheckBox
    Friend WithEvents btnBackgroundColor As System.Windows.Forms.Button
    Friend WithEvents pnlBackgroundColor As System.Windows.Forms.Panel
    Friend WithEvents cbBackgroundTransparent As System.Windows.Forms.CheckBox
    Friend WithEvents lblBrightness As System.Windows.Forms.Label
    Friend WithEvents nudBrightness As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpTimer As System.Windows.Forms.GroupBox
    Friend WithEvents lblAmberTime As System.Windows.Forms.Label
    Friend WithEvents nudAmberMinutes As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudAmberSeconds As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRedTime As System.Windows.Forms.Label
    Friend WithEvents nudRedMinutes As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudRedSeconds As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbStopAtZero As System.Windows.Forms.CheckBox
    Friend WithEvents cbShowHours As System.Windows.Forms.CheckBox
    Friend WithEvents cbCountdownIsWhite As System.Windows.Forms.CheckBox
    Friend WithEvents cbShowProgressBar As System.Windows.Forms.CheckBox
    Friend WithEvents cbShowClockWithTimer As System.Windows.Forms.CheckBox
    Friend WithEvents lblTimeFormat As System.Windows.Forms.Label
    Friend WithEvents cboTimeFormat As System.Windows.Forms.ComboBox
    Friend WithEvents grpNetwork As System.Windows.Forms.GroupBox
    Friend WithEvents lblWebPort As System.Windows.Forms.Label
    Friend WithEvents nudWebPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblHiveId As System.Windows.Forms.Label
    Friend WithEvents nudHiveId As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbCheckForUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents grpSounds As System.Windows.Forms.GroupBox
    Friend WithEvents flpSounds As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnAddSound As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
