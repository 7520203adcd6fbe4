' Stand-in for the TurboActivate licensing library, whose licence server can't be had here.
' It always refuses: never activated, never genuine, no trial days left, and UseTrial and
' Deactivate throw. The program then runs as an expired trial (15-minute limit).
Namespace wyDay.TurboActivate

    <Flags>
    Public Enum TA_Flags As UInteger
        TA_SYSTEM = 1
        TA_VERIFIED_TRIAL = 16
    End Enum

    Public Enum IsGenuineResult
        Genuine
        GenuineFeaturesChanged
        NotGenuine
        NotGenuineInVM
        InternetError
    End Enum

    Public Class TurboActivateException
        Inherits Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class TurboActivate
        Private ReadOnly VersionGuid As String

        Public Sub New(versionGuid As String, pdetsFilename As String)
            Me.VersionGuid = versionGuid
        End Sub

        Public Function IsActivated() As Boolean
            Return False
        End Function

        Public Function IsGenuine() As IsGenuineResult
            Return IsGenuineResult.NotGenuine
        End Function

        Public Function IsGenuine(daysBetweenChecks As UInteger, graceDaysOnInetErr As UInteger, skipOffline As Boolean, offlineShowInetErr As Boolean) As IsGenuineResult
            Return IsGenuineResult.NotGenuine
        End Function

        Public Sub Deactivate(eraseProductKey As Boolean)
            Throw New TurboActivateException("The product is not activated.")
        End Sub

        Public Sub UseTrial(flags As TA_Flags, extraData As String)
            Throw New TurboActivateException("The licence server refused the trial for " & VersionGuid & ".")
        End Sub

        Public Function TrialDaysRemaining(flags As TA_Flags) As UInteger
            Return 0
        End Function
    End Class

End Namespace
