' Stands in for EO.WebBrowser's runtime licence call; the program browses with WinForms' WebBrowser.
Namespace Global.EO.WebBrowser

    Public NotInheritable Class Runtime
        Private Sub New()
        End Sub

        Public Shared Sub AddLicense(ByVal key As String)
        End Sub
    End Class

End Namespace
