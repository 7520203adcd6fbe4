Imports CountdownTimer.wyDay.TurboActivate

Public Class AboutTests

    Private Shared Function LicenceText(dlg As dlgAbout) As String
        ' Searches nested controls too; indexing (0) throws if no control has that name.
        Return dlg.Controls.Find("tbActivate", True)(0).Text
    End Function

    Private Shared Function ButtonText(dlg As dlgAbout) As String
        Return dlg.Controls.Find("btnActivate", True)(0).Text
    End Function

    <Fact>
    Public Sub LicenceTextAndButtonFollowActivationAndTrialDays()
        Dim flags As TA_Flags = TA_Flags.TA_SYSTEM Or TA_Flags.TA_VERIFIED_TRIAL
        ' TrialDaysRemaining returns 0 and IsActivated returns False, so the dialog opens in the
        ' expired-trial state.
        Dim TA As New TurboActivate("YOUR-TURBOACTIVATE-VERSION-GUID", Nothing)
        Using dlg As New dlgAbout With {
            .TA = TA,
            .daysLeft = CInt(TA.TrialDaysRemaining(flags)),
            .isActivated = TA.IsActivated()
        }
            dlg.Show()
            Assert.StartsWith("Your 30 day trial has expired.", LicenceText(dlg))
            Assert.Equal("Activate", ButtonText(dlg))

            ' Each assert follows its assignment directly, so the test requires dlgAbout to
            ' refresh the text and button whenever daysLeft or isActivated is set.
            dlg.daysLeft = 12
            dlg.isActivated = False
            Assert.StartsWith("You have 12 days left of your 30 day trial.", LicenceText(dlg))
            Assert.Equal("Activate", ButtonText(dlg))

            dlg.isActivated = True
            Assert.Equal("This product is activated.", LicenceText(dlg))
            Assert.Equal("Deactivate", ButtonText(dlg))
            dlg.Close()
        End Using
    End Sub

End Class
