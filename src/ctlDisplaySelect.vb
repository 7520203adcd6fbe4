''' <summary>
''' Draws a scaled map of all monitors as button-style radio buttons, with an "Automatic" button
''' along the top. Setup rebuilds the buttons, checks the one matching LastUsedDisplay, and colours
''' the selection. A click raises ChangeScreen with the button's Index, where -1 means Automatic.
''' Done keeps clicks from raising events while Setup runs.
''' </summary>
Public Class ctlDisplaySelect
    Public Class ScreenEventArgs
        Inherits EventArgs
        Public Property Index As Integer
    End Class
    ''' <summary>
    ''' Dad is the owning control, whose size and rbAutomatic set the layout; Index -1 marks the
    ''' Automatic button.
    ''' </summary>
    Public Class DisplayRadioButton
        Inherits System.Windows.Forms.RadioButton

        Public Property Paddin As Integer = 1
        Public Property Screen As Screen
        Public Property Index As String
        Public Property Dad As ctlDisplaySelect
        Public Property Primary As Boolean

        Public Sub SetButtonSizePos()
            Dim tb As ScreenBounds = modScreen.GetTotalBounds()
            Dim Scale As Double
            Dim RealRatio As Double
            Dim Vertical As Integer
            Dim Horizontal As Integer

            Dim Offset As Integer = 0
            Dim DispHeigth As Integer
            ' The Automatic button uses the full height. Screen buttons use the area below it,
            ' with a 5-pixel gap, and are moved down by Offset.
            If (Index = -1) Then
                DispHeigth = Dad.Height
            Else
                DispHeigth = Dad.Height - Dad.rbAutomatic.Bottom - 5 'pad
                Offset = Dad.rbAutomatic.Height + 5
            End If
            ' Example: total bounds 3840x1080 (ratio 3.56) in a 400x200 area (ratio 2.0) is the
            ' wider case. Scale = 400/3840 ≈ 0.104 and Vertical = (200 − 112.5)/2 ≈ 44, so the map
            ' is centred vertically.
            If (tb.AspectRatio >= (Dad.Width / DispHeigth)) Then

                'display is wider
                Scale = Dad.Width / tb.Width
                RealRatio = Screen.Bounds.Width / Screen.Bounds.Height
                Vertical = (DispHeigth - Scale * tb.Height) / 2
            Else
                'display is taller
                Scale = DispHeigth / tb.Height
                RealRatio = Screen.Bounds.Width / Screen.Bounds.Height
                Horizontal = (Dad.Width - Scale * tb.Width) / 2
            End If

            ' Height comes from the screen's own aspect ratio. Left and Top are measured from the
            ' total bounds origin, so a screen at x=1920 in the example above lands at about 200
            ' pixels.
            Width = Scale * Screen.Bounds.Width - Paddin
            Height = (Width / RealRatio) - Paddin
            Left = Horizontal + (Scale * (Screen.Bounds.Left - tb.Left))
            Top = (Offset + Vertical) + (Scale * (Screen.Bounds.Top - tb.Top))
            CreateGraphics.Dispose()
        End Sub

        Protected Overrides Sub OnPaint(pevent As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(pevent)
            ' The "Primary" caption is drawn on top of the normal button painting.
            If Primary Then
                Using myFont As New Font("Microsoft Sans Serif", 8), myBrush As New SolidBrush(Color.Black)
                    pevent.Graphics.DrawString("Primary", myFont, myBrush, New Point(3, 3))
                End Using
            End If
        End Sub
    End Class

    Public Done As Boolean = False
    Public LastUsedDisplay As Integer
    Public BackColorSelected As Drawing.Color = Color.LightBlue
    Public BackColorUnSelected As Drawing.Color = Color.LightGray
    Public WithEvents rbAutomatic As DisplayRadioButton
    Public Event ChangeScreen(ByVal sender As Object, e As ScreenEventArgs)

    Public Sub Setup()
        ' Done stays False while the buttons are rebuilt, so rb_Click raises no ChangeScreen
        ' during setup.
        Done = False
        ' ToArray takes a snapshot, because removing items from Controls while enumerating it
        ' directly would change the collection mid-loop.
        For Each Control As DisplayRadioButton In Controls.OfType(Of DisplayRadioButton).ToArray()
            RemoveHandler Control.Click, AddressOf rb_Click
            Controls.Remove(Control)

            Control.Dispose()
        Next
        Dim NumDisps As Integer = System.Windows.Forms.Screen.AllScreens.Length

        rbAutomatic = New DisplayRadioButton
        With rbAutomatic
            .Appearance = Appearance.Button
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right
            .Text = "Automatic (first non-primary display)"
            .ForeColor = Color.Black
            .TextAlign = ContentAlignment.MiddleCenter

            .Width = Me.Width
            .Height = 30
            .Top = 0
            .Index = -1
            .Dad = Me
        End With
        AddHandler rbAutomatic.Click, AddressOf rb_Click
        Controls.Add(rbAutomatic)
        ' A LastUsedDisplay of -1 selects Automatic. Otherwise, the screen button whose display
        ' number matches is checked in the loop below.
        If LastUsedDisplay = -1 Then
            rbAutomatic.Checked = True
        End If

        For i As Integer = 0 To NumDisps - 1
            Dim NewDispRB As New DisplayRadioButton
            With NewDispRB
                .Dad = Me

                .Margin = New Padding(3, 3, 3, 3)
                .Appearance = Appearance.Button
                .Anchor = AnchorStyles.Left Or AnchorStyles.Right

                .Screen = System.Windows.Forms.Screen.AllScreens(i)
                .Primary = System.Windows.Forms.Screen.AllScreens(i).Primary
                .Index = modScreen.GetDisplayNumber(System.Windows.Forms.Screen.AllScreens(i))
                .TextAlign = ContentAlignment.MiddleCenter
                .ForeColor = Color.Black
                .Font = New Drawing.Font(.Font.Style, 52)
                .Text = .Index
                ' This must come after Dad and Screen are set, because the layout reads both.
                .SetButtonSizePos()
            End With
            AddHandler NewDispRB.Click, AddressOf rb_Click
            Controls.Add(NewDispRB)
            If NewDispRB.Index = LastUsedDisplay Then
                NewDispRB.Checked = True
            End If

        Next
        ' Colours the buttons to match the checked state chosen above.
        UpdateSelection()
        Done = True
    End Sub

    Private Sub rb_Click(sender As Object, e As EventArgs)
        If Done Then
            ' Index is -1 for the Automatic button and the display number for a screen button.
            Dim Selected As DisplayRadioButton = sender
            Dim Args As New ctlDisplaySelect.ScreenEventArgs
            Args.Index = Selected.Index
            RaiseEvent ChangeScreen(Me, Args)

            ' Colours are updated after ChangeScreen handlers run; radio buttons in the same
            ' container uncheck each other, so only the clicked one gets BackColorSelected.
            UpdateSelection()
        End If
    End Sub

    Private Sub UpdateSelection()
        For Each rb As DisplayRadioButton In Controls.OfType(Of DisplayRadioButton)()
            If rb.Checked Then
                rb.BackColor = BackColorSelected
            Else
                rb.BackColor = BackColorUnSelected
            End If
        Next

    End Sub

End Class
