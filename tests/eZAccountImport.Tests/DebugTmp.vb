Imports Xunit
Imports eZ_Account_Import
Public Class DebugTmp
    <Fact>
    Public Sub Dbg()
        Dim t As New ImportWindowTests()
        Dim inv = ActImportUIProcess.Invoices
        Dim s As String = ""
        For Each r As DataRow In inv.Rows
            s &= r("Customer").ToString & "/" & r("TxnID").ToString & "/" & r("DueAmt").ToString & "/" & r("ARAccount").ToString & "; "
        Next
        For Each r As DataRow In ActImportUIProcess.Bills.Rows
            s &= r("Vendor").ToString & "/" & r("TxnID").ToString & "/" & r("Amount").ToString & "/" & r("IsPaid").ToString & "; "
        Next
        t.Dispose()
        Assert.True(False, s)
    End Sub
End Class
