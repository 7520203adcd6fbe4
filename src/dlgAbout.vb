' About box for the application that also shows and changes the product's activation state through
' a TurboActivate instance. The caller supplies the TA field before activation is checked or
' toggled. CheckActivated refreshes daysLeft and then assigns isActivated, whose setter rewrites
' the button and status text. The activate button either deactivates in place or starts the
' external activation wizard, whose exit is handled back on the UI thread. ActivationChanged lets
' the owner see afterwards that the state was altered. Importing System.Windows makes the message
' boxes and Application used here the WPF ones.
Imports System.Windows

Public NotInheritable Class dlgAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The same flag set is passed to UseTrial and TrialDaysRemaining, so both calls refer to one
    ''' system-wide verified trial.
    ''' </summary>
    Dim trialFlags As wyDay.TurboActivate.TA_Flags = wyDay.TurboActivate.TA_Flags.TA_SYSTEM Or wyDay.TurboActivate.TA_Flags.TA_VERIFIED_TRIAL
    Public TA As wyDay.TurboActivate.TurboActivate
    ''' <summary>
    ''' Must be set before isActivated is assigned, because the setter reads it to choose the trial
    ''' text.
    ''' </summary>
    Public daysLeft As Integer

    Private _isActivated As Boolean

    ' Changes to true is activation is changed in the activation wizard.
    Public ActivationChanged As Boolean = False

    ''' <summary>
    ''' Assigning this always rewrites the button caption and status text, so it also serves as the
    ''' UI refresh.
    ''' </summary>
    Public Property isActivated As Boolean
        Get
            Return _isActivated
        End Get
        Set(value As Boolean)

            _isActivated = value
            Select Case isActivated
                Case True
                    btnActivate.Text = "Deactivate"
                    tbActivate.Text = "This product is activated."
                Case Else

                    btnActivate.Text = "Activate"
                    ' For example, daysLeft 12 shows "You have 12 days left", while 0 or less
                    ' shows the expired message.
                    If daysLeft > 0 Then
                        tbActivate.Text = "You have " & daysLeft & " days left of your 30 day trial. When the trial has expired, the maximum timer duration will be limited to 15 minutes. Please purchase an activation key from the website to remove limit."

                    Else
                        tbActivate.Text = "Your 30 day trial has expired. The maximum timer duration is now limited to 15 minutes. Please purchase an activation key from the website."
                    End If
            End Select
        End Set
    End Property

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set the title of the form.
        Dim applicationTitle As String
        ' Falls back to the assembly file name when no title is set.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", applicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub btnWebSite_Click(sender As Object, e As EventArgs) Handles btnWebSite.Click
        System.Diagnostics.Process.Start("http://www.lanriria.co.uk/countdowntimer.html")
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs)
        System.Diagnostics.Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_s-xclick&hosted_button_id=YOUR_HOSTED_BUTTON_ID")
    End Sub
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        System.Diagnostics.Process.Start("https://bitfocus.io/companion/")
    End Sub

    Private Sub btnActivate_Click(sender As Object, e As EventArgs) Handles btnActivate.Click
        Dim result As MessageBoxResult

        ' Yes deactivates and forgets the key, No deactivates but keeps it, and Cancel leaves
        ' everything unchanged.
        If isActivated Then
            result = MessageBox.Show("You are about to deactivate this product. Forget key?", "Countdown Timer 2.0", MessageBoxButton.YesNoCancel, MessageBoxImage.Question)
            Select Case result
                Case MessageBoxResult.Cancel
                    Exit Sub
                Case MessageBoxResult.Yes
                    Try
                        TA.Deactivate(True)
                        MessageBox.Show("Product is deactivated and key is released and forgotten.", "Countdown Timer 2.0", MessageBoxButton.OK, MessageBoxImage.Information)
                        ActivationChanged = True
                        ' Rechecks after deactivation so the trial days and text are refreshed,
                        ' not just the flag.
                        CheckActivated()
                    Catch ex As Exception
                        MessageBox.Show("Could not deactivate key. Contact support@lanriria.co.uk." & vbCrLf & ex.Message, "Countdown Timer 2.0", MessageBoxButton.OK, MessageBoxImage.Warning)
                    End Try
                Case MessageBoxResult.No
                    Try
                        TA.Deactivate(False)
                        MessageBox.Show("Product is deactivated and key is released.", "Countdown Timer 2.0", MessageBoxButton.OK, MessageBoxImage.Information)
                        ActivationChanged = True
                        CheckActivated()
                    Catch ex As Exception
                        MessageBox.Show("Could not deactivate key. Contact support@lanriria.co.uk." & vbCrLf & ex.Message, "Countdown Timer 2.0", MessageBoxButton.OK, MessageBoxImage.Warning)
                    End Try
            End Select
        Else
            ' When not activated, the external wizard does the activation, and this form learns
            ' the result only when that process exits.
            Dim p As New Process()

            Try
                ' The computer name is passed to the wizard in quotes, so names containing spaces
                ' stay one argument.
                p.StartInfo.Arguments = "--extradata=""" + System.Windows.Forms.SystemInformation.ComputerName + """"
                p.StartInfo.FileName = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TurboActivate.exe")

                ' Exited is raised only when EnableRaisingEvents is set, and it must be set before
                ' Start.
                p.EnableRaisingEvents = True
                AddHandler p.Exited, AddressOf p_Exited

                p.Start()
            Catch ex As Exception
                MessageBox.Show("Error launching Activation wizard. Contact support@lanriria.co.uk.", "Countdown Timer 2.0", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
        End If
    End Sub

    Private Sub p_Exited(sender As Object, e As EventArgs)

        ' Detaches the handler so each wizard process triggers at most one refresh.
        RemoveHandler DirectCast(sender, Process).Exited, AddressOf p_Exited

        ' to modify UI from non main thread, you need to call dispatch
        Application.Current.Dispatcher.Invoke(Sub()

                                                  isActivated = TA.IsActivated()
                                                  CheckActivated()
                                                  ActivationChanged = True
                                              End Sub)
    End Sub

    Private Sub CheckActivated()
        ' Reset first so that any failure below leaves the trial reported as expired.
        daysLeft = 0
        Dim result As Boolean
        Try
            result = TA.IsActivated
        Catch ex As wyDay.TurboActivate.TurboActivateException
            ' Issue with activation. Possibly file has been corrupted or product key has been revoked.
            MessageBox.Show("Unable to check if activated: " & vbCrLf & vbCrLf & "Try reinstalling the application.", "Countdown Timer 2.0", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' A failed check is treated as not activated, which falls through to the trial path.
            result = False
        End Try
        If result Then
            Select Case TA.IsGenuine(1, 3650, True, False)
                ' An internet error keeps the product activated, so being offline never
                ' deactivates it.
                Case wyDay.TurboActivate.IsGenuineResult.Genuine, wyDay.TurboActivate.IsGenuineResult.GenuineFeaturesChanged, wyDay.TurboActivate.IsGenuineResult.InternetError
                    ' do nothing.
                Case wyDay.TurboActivate.IsGenuineResult.NotGenuine, wyDay.TurboActivate.IsGenuineResult.NotGenuineInVM
                    ' Any deactivation error is ignored, and the product is still reported as not
                    ' activated.
                    Try
                        TA.Deactivate(True)
                        MessageBox.Show("Online check shows key is revoked. Please re-activate with a valid key", "Countdown Timer 2.0", MessageBoxButton.OK, MessageBoxImage.Warning)
                    Catch ex As Exception
                    End Try
                    result = False
            End Select
        Else
            'Get the current trial days if not activated.
            Try
                ' UseTrial must succeed before the remaining days can be read, and any failure in
                ' either call means 0 days.
                TA.UseTrial(trialFlags, Nothing)
                daysLeft = CInt(TA.TrialDaysRemaining(trialFlags))
            Catch ex As Exception
                daysLeft = 0
            End Try

        End If

        ' Assigned last because the setter depends on daysLeft, which is already final at this
        ' point.
        isActivated = result

    End Sub
End Class
