' Stands in for the maker's subscription web service (web reference wsEVRETIX of RegCommon).
' There is no subscription server here: every subscription check fails verification.
Namespace Global.RegCommon.wsEVRETIX

    Public Enum SubscriptionStatus
        Active
        Expiring
        Expired
        GracePeriod
        FailVerification
        NotFound
        Unknown
    End Enum

    Public Class SubscriptionService
        Public Function VerifySubscription(ByVal fspid As Integer, ByVal product As String, ByVal businessId As Integer, ByVal softwareKey As String) As SubscriptionStatus
            Return SubscriptionStatus.FailVerification
        End Function
    End Class

End Namespace
