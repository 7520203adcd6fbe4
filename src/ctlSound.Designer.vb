<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlSound
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbEnabled = New System.Windows.Forms.CheckBox()
        Me.lblFilename = New System.Windows.Forms.Label()
        Me.nudSeconds = New System.Windows.Forms.NumericUpDown()
        Me.nudVolume = New System.Windows.Forms.NumericUpDown()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.lblLength = New System.Windows.Forms.Label()
        CType(Me.nudSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbEnabled
        '
        Me.cbEnabled.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cbEnabled.AutoSize = True
        Me.cbEnabled.Location = New System.Drawing.Point(32, 10)
        Me.cbEnabled.Name = "cbEnabled"
        Me.cbEnabled.Size = New System.Drawing.Size(15, 14)
        Me.cbEnabled.TabIndex = 0
        Me.cbEnabled.UseVisualStyleBackColor = True
        '
        'lblFilename
        '
        Me.lblFilename.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFilename.AutoSize = True
        Me.lblFilename.ForeColor = System.Drawing.Color.LightGray
        Me.lblFilename.Location = New System.Drawing.Point(83, 13)
        Me.lblFilename.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(58, 13)
        Me.lblFilename.TabIndex = 2
        Me.lblFilename.Text = "<filename>"
        '
        'nudSeconds
        '
        Me.nudSeconds.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.nudSeconds.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.nudSeconds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudSeconds.DecimalPlaces = 1
        Me.nudSeconds.ForeColor = System.Drawing.Color.LightGray
        Me.nudSeconds.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudSeconds.Location = New System.Drawing.Point(489, 7)
        Me.nudSeconds.Margin = New System.Windows.Forms.Padding(6)
        Me.nudSeconds.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudSeconds.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudSeconds.Name = "nudSeconds"
        Me.nudSeconds.Size = New System.Drawing.Size(58, 20)
        Me.nudSeconds.TabIndex = 3
        '
        'nudVolume
        '
        Me.nudVolume.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.nudVolume.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.nudVolume.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudVolume.Cursor = System.Windows.Forms.Cursors.Default
        Me.nudVolume.ForeColor = System.Drawing.Color.LightGray
        Me.nudVolume.Location = New System.Drawing.Point(569, 7)
        Me.nudVolume.Margin = New System.Windows.Forms.Padding(6)
        Me.nudVolume.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudVolume.Name = "nudVolume"
        Me.nudVolume.Size = New System.Drawing.Size(37, 20)
        Me.nudVolume.TabIndex = 4
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDelete.AutoSize = True
        Me.btnDelete.ForeColor = System.Drawing.Color.LightGray
        Me.btnDelete.Location = New System.Drawing.Point(684, 6)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(6)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(48, 23)
        Me.btnDelete.TabIndex = 6
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 7
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblFilename, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbEnabled, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDelete, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnPlay, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.nudVolume, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.nudSeconds, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLength, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(738, 32)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'btnPlay
        '
        Me.btnPlay.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPlay.AutoSize = True
        Me.btnPlay.ForeColor = System.Drawing.Color.LightGray
        Me.btnPlay.Location = New System.Drawing.Point(629, 6)
        Me.btnPlay.Margin = New System.Windows.Forms.Padding(6)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(37, 23)
        Me.btnPlay.TabIndex = 8
        Me.btnPlay.Text = "Play"
        Me.btnPlay.UseVisualStyleBackColor = True
        '
        'lblLength
        '
        Me.lblLength.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblLength.AutoSize = True
        Me.lblLength.ForeColor = System.Drawing.Color.LightGray
        Me.lblLength.Location = New System.Drawing.Point(421, 14)
        Me.lblLength.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(10, 13)
        Me.lblLength.TabIndex = 9
        Me.lblLength.Text = "-"
        '
        'ctlSound
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ctlSound"
        Me.Size = New System.Drawing.Size(738, 32)
        CType(Me.nudSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cbEnabled As CheckBox
    Friend WithEvents lblFilename As Label
    Friend WithEvents nudSeconds As NumericUpDown
    Friend WithEvents nudVolume As NumericUpDown
    Friend WithEvents btnDelete As Button
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnPlay As Button
    Friend WithEvents lblLength As Label
End Class
