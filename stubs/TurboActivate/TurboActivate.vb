' Stand-in for the wyDay.TurboActivate licensing library, standing in for a licence server that
' always refuses: no product key is valid, the trial is refused, no days remain, nothing is
' activated or genuine. Run as TurboActivate.exe, it is the activation wizard, which exits at once
' without activating.
Namespace wyDay.TurboActivate
    <Flags>
    Public Enum TA_Flags As UInteger
        TA_SYSTEM = 1
        TA_USER = 2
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
        Private Const Refused As String = "The licence server refused the request."

        Public Sub New(versionGuid As String, libraryFolder As String)
        End Sub

        Public Function IsProductKeyValid() As Boolean
            Return False
        End Function

        Public Function IsActivated() As Boolean
            Return False
        End Function

        Public Function IsGenuine() As IsGenuineResult
            Return IsGenuineResult.NotGenuine
        End Function

        Public Sub UseTrial(flags As TA_Flags, extraData As String)
            Throw New TurboActivateException(Refused)
        End Sub

        Public Function TrialDaysRemaining(flags As TA_Flags) As UInteger
            Return 0
        End Function

        Public Sub Activate(extraData As String)
            Throw New TurboActivateException(Refused)
        End Sub

        Public Sub Deactivate(eraseProductKey As Boolean)
            Throw New TurboActivateException(Refused)
        End Sub
    End Class

    Module Wizard
        ' The activation wizard: it activates nothing.
        Sub Main()
        End Sub
    End Module
End Namespace
