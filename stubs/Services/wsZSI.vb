' Stands in for the maker's software-key web service (web reference wsZSI of RegCommon).
' There is no key server here: every key is refused.
Namespace Global.RegCommon.wsZSI

    Public Enum SubscriptionStatus
        Valid
        AlreadyUsed
        Invalid
    End Enum

    Public Class KeyService
        Public Function VerifyKeyAndMachine(ByVal fspid As Integer, ByVal businessId As Integer, ByVal product As String, ByVal softwareKey As String, ByVal machineId As String) As SubscriptionStatus
            Return SubscriptionStatus.Invalid
        End Function
    End Class

End Namespace
