''' <summary>Creates the QuickBooks desktop provider that fits the user's QuickBooks release.</summary>
Public Class AcctSoftFactory

    ''' <summary>The last release year QBClass5 serves: it asks for qbXML 6.0 at most, the version of QuickBooks 2007.</summary>
    Private Const LastQBFC5Year As Integer = 2007

    ''' <summary>
    ''' Returns QBClass5's provider for QuickBooks releases up to 2007 and QBClass8's for later
    ''' ones and for a release without a year (such as the online edition). The provider connects
    ''' to QuickBooks as it is created.
    ''' </summary>
    Public Shared Function GetAcctSoftFactory(ByVal iApplicationName As String, ByVal iVersion As String, ByVal iYear As String, ByVal iCountry As String) As AcctingBaseClass.AcctSoftBaseClass
        Dim year As Integer
        If Integer.TryParse(iYear, year) AndAlso year <= LastQBFC5Year Then
            Return New QBClass5.QBProvider(iApplicationName, iVersion, iYear, iCountry)
        End If
        Return New QBClass8.QBProvider(iApplicationName, iVersion, iYear, iCountry)
    End Function

End Class
