' Stands in for the QuickBooks Online provider (OAuth2). There is no online QuickBooks here: the
' provider is QBClass8's provider on its online-edition path, over the QBFC stand-in.
Namespace Global.QuickBooksOnline

    Public Class QBOProviderOAuth2
        Inherits QBClass8.QBProvider

        Public Const OnlineEdition As String = "QuickBooks Online Edition"

        Public Sub New(ByVal configId As Integer)
            MyBase.New(System.Windows.Forms.Application.ProductName, OnlineEdition, "", "US")
        End Sub
    End Class

End Namespace
