Imports Xunit

Public Class CommonStructsTests
    <Fact>
    Public Sub EnumsCountFromZero()
        Assert.Equal(2, CInt(VelvoTix.CommonClasses.CommonStructs.BankTransactionTypes.PMT))
    End Sub
End Class
