Imports System.IO
Imports Xunit
Imports AcctingBaseClass
Imports AcctingBaseClass.AcctSoftCommon
Imports VelvoTix.CommonClasses.CommonTables

''' <summary>The jobs AcctSoftBaseClass does for the program, through the providers the factory creates.</summary>
Public Class BaseClassTests
    Inherits SampleCompanyTest

    <Fact>
    Public Sub DisplayNamesIndentByLevelAndMayLeadWithTheAccountNumber()
        ' The name, indented two spaces per level and led by the account number when one is given,
        ' is padded to 40 characters before a space and the type: 2 spaces plus 8 letters plus 30
        ' spaces make 40, as do 13 characters plus 27.
        Assert.Equal("  Electric" & New String(" "c, 30) & " Expense", AcctSoftBaseClass.CreateDisplayName("Electric", 1, "Expense"))
        Assert.Equal("1000 Checking" & New String(" "c, 27) & " Bank", AcctSoftBaseClass.CreateDisplayName("Checking", 0, "Bank", "1000"))
    End Sub

    <Fact>
    Public Sub CheckPayeesListEveryKindOfNameInItsOwnGroup()
        Dim p = Open("2009")
        Try
            ' ToDictionary throws on a repeated full name, so each payee must be listed once; the
            ' value joins its group with that group's sort order.
            Dim payees = p.GetCheckPayees().Select().ToDictionary(Function(r) r("FullName").ToString, Function(r) r("DataType").ToString & "/" & r("SortOrder").ToString)
            Assert.Equal("Vendors/1", payees("Landmark Properties"))
            ' A job is listed under its full customer:job name.
            Assert.Equal("Customers/2", payees("Greenway Cafe:Spring Catering"))
            Assert.Equal("Employees/3", payees("Dana Ortiz"))
            Assert.Equal("Other Names/4", payees("Owner"))
        Finally
            p.Dispose()
        End Try
    End Sub

    ''' <summary>As the program imports vendors: add by name, then write the full details with UpdateVendor.</summary>
    <Theory, InlineData("2006"), InlineData("2009")>
    Public Sub QuickAddedVendorGetsItsDetailsFromUpdateVendor(year As String)
        Dim p = Open(year)
        Try
            ' QuickAdd creates the vendor from the name alone.
            Assert.True(p.QuickAdd("Harbor Fish Market", QuickAddTypes.Vendor))
            Dim vendor As VendorsRow = New VendorsDataTable().NewVendorsRow
            vendor.Name = "Harbor Fish Market"
            vendor.Phone = "207-555-0123"
            vendor.BillCity = "Portland"
            ' UpdateVendor finds the vendor by name and writes the other fields onto it.
            p.UpdateVendor(vendor)
            Dim stored = p.GetVendorsWithFullInfo().Select("Name = 'Harbor Fish Market'").Single()
            Assert.Equal("207-555-0123", stored("Phone"))
            Assert.Equal("Portland", stored("BillCity"))
            ' The row passed to UpdateVendor gets the ListID of the stored vendor.
            Assert.Equal(vendor.ListID, stored("ListID"))
        Finally
            p.Dispose()
        End Try
    End Sub

    ''' <summary>QBClass5 has no dated invoice query; the base keeps the invoices dated in the range.</summary>
    <Fact>
    Public Sub DatedInvoicesComeFromTheUndatedQueryOnQBClass5()
        Dim p = Open("2006")
        Try
            ' The base keeps the invoices dated within the range; the two inside it come back in
            ' this order.
            Dim refs = p.GetInvoices("", "", #1/7/2026#, #1/31/2026#).Select().Select(Function(r) r("RefNumber").ToString).ToArray
            Assert.Equal({"INV-1002", "INV-1003"}, refs)
        Finally
            p.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UpdateCheckMakesThePayeeACustomer()
        Dim p = Open("2009")
        Try
            Dim table As New BankTransactionsDataTable
            Dim known = table.NewBankTransactionsRow
            known.Payee = "Spring Catering"
            ' A payee that is a job is rewritten to its full customer:job name.
            p.UpdateCheck(known)
            Assert.Equal("Greenway Cafe:Spring Catering", known.Payee)

            Dim unknown = table.NewBankTransactionsRow
            unknown.Payee = "Bayview Inn"
            unknown("City") = "Portland"
            ' An unknown payee is added as a customer, taking its bill city from the row's City
            ' column.
            p.UpdateCheck(unknown)
            Dim added = p.GetCustomerJobs(False).Select("FullName = 'Bayview Inn'").Single()
            Assert.Equal("Portland", added("BillCity"))
        Finally
            p.Dispose()
        End Try
    End Sub

End Class
