Imports System.IO
Imports System.Xml.Linq
Imports Xunit
Imports AcctingBaseClass
Imports AcctingBaseClass.AcctSoftCommon
Imports VelvoTix.CommonClasses.CommonTables

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Each test works on its own copy of the QuickBooks stand-in's sample company.</summary>
Public MustInherit Class SampleCompanyTest
    Implements IDisposable

    ''' <summary>
    ''' Each instance works on its own copy path, so a test's writes never reach the sample file or
    ''' another test.
    ''' </summary>
    Protected ReadOnly companyFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString & ".xml")

    Public Sub New()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleCompany.xml"), companyFile)
        ' The providers find the company file through this process-wide variable, which is why
        ' test parallelization is turned off for the assembly.
        Environment.SetEnvironmentVariable("QBFC_COMPANY_FILE", companyFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The variable is cleared before the copy is deleted.
        Environment.SetEnvironmentVariable("QBFC_COMPANY_FILE", Nothing)
        File.Delete(companyFile)
    End Sub

    Protected Function Open(year As String) As AcctSoftBaseClass
        ' The release year picks the provider class, and the session is begun before the provider
        ' is returned so tests can query at once.
        Dim p As AcctSoftBaseClass = AcctSoftFactory.AcctSoftFactory.GetAcctSoftFactory("QBProviders.Tests", "QuickBooks Pro", year, "US")
        p.BeginSession()
        Return p
    End Function
End Class

''' <summary>
''' The providers as the program creates them (AcctSoftFactory), on a copy of the QuickBooks
''' stand-in's sample company. "2006" gives QBClass5's provider, "2009" QBClass8's.
''' </summary>
Public Class QBProvidersTests
    Inherits SampleCompanyTest

    ''' <summary>
    ''' Builds a transaction with a fixed date, reference and memo, added to its own table so the
    ''' provider can write Status and Message back onto the row.
    ''' </summary>
    Private Shared Function NewTran(tranType As String, bankAcct As String, account As String, payee As String, amount As Decimal) As BankTransactionsRow
        Dim table As New BankTransactionsDataTable
        Dim row As BankTransactionsRow = table.NewBankTransactionsRow
        row.TranDate = #2/3/2026#
        row.TranType = tranType
        row.BankAcct = bankAcct
        row.Account = account
        row.Payee = payee
        row.Amount = amount
        row.RefNo = "2001"
        row.Memo = "From the bank file"
        table.AddBankTransactionsRow(row)
        Return row
    End Function

    Private Shared Function TxnIDs(table As BankTransactionsDataTable) As List(Of String)
        ' The TxnID of each row as text, in table order.
        Return table.Select().Select(Function(r) r("TxnID").ToString).ToList
    End Function

    <Theory, InlineData("2006", GetType(QBClass5.QBProvider)), InlineData("2009", GetType(QBClass8.QBProvider))>
    Public Sub FactoryPicksTheProviderByReleaseAndItsSessionAnswers(year As String, expected As Type)
        Dim p = Open(year)
        Try
            Assert.IsType(expected, p)
            ' Each provider lists its bank and card transaction types as strings.
            Assert.Contains("Bill Payment", p.GetBankTransTypes().Cast(Of String))
            Assert.Contains("CC", p.GetCCTransTypes().Cast(Of String))
        Finally
            p.Dispose()
        End Try
    End Sub

    <Theory, InlineData("2006"), InlineData("2009")>
    Public Sub ReadsBankAccountsVendorsAndTheRegisterForADateRange(year As String)
        Dim p = Open(year)
        Try
            ' Exactly these two bank accounts come back, in this order.
            Assert.Equal({"Checking", "Savings"}, p.GetBankAccts().Select().Select(Function(r) r("Name").ToString).ToArray)
            Assert.Contains("Northside Flour Co", p.GetVendors().Select().Select(Function(r) r("Name").ToString))
            ' The register holds only transactions dated within the range: the third check falls
            ' after the range end and is left out.
            Dim register = TxnIDs(p.GetBankTrans("Checking", #1/1/2026#, #1/12/2026#))
            Assert.Contains("10-1767225600", register)   ' check 1001, Jan 2
            Assert.Contains("26-1767225600", register)   ' deposit, Jan 5
            Assert.DoesNotContain("12-1767225600", register)   ' check 1003, Jan 15
            ' A bill payment is money out, so its amount is negative.
            Assert.Equal(-250D, p.GetBankTrans("Checking", #1/25/2026#, #1/25/2026#).Single(Function(r) r.TxnID = "43-1767225600").Amount)   ' bill payment 1004 is money out
        Finally
            p.Dispose()
        End Try
    End Sub

    <Theory, InlineData("2006"), InlineData("2009")>
    Public Sub APeriodWithNoTransactionsGivesAnEmptyRegister(year As String)
        Dim p = Open(year)
        Try
            ' A range with no transactions gives a table with no rows, not Nothing.
            Assert.Equal(0, p.GetBankTrans("Checking", #1/1/2024#, #12/31/2024#).Rows.Count)
        Finally
            p.Dispose()
        End Try
    End Sub

    <Theory, InlineData("2006"), InlineData("2009")>
    Public Sub InsertsACheckADepositAndACardChargeAndReadsThemBack(year As String)
        Dim p = Open(year)
        Try
            Dim check = NewTran("Check", "Checking", "Office Supplies", "Paper Street Supplies", 42.5D)
            Dim deposit = NewTran("Deposit", "Checking", "Sales", "Greenway Cafe", 120D)
            Dim charge = NewTran("CC", "Visa Card", "Office Supplies", "Paper Street Supplies", 19.99D)
            p.InsertBankTransaction(check, False)
            p.InsertBankTransaction(deposit, False)
            p.InsertCreditCardTransaction(charge, False)
            For Each row In {check, deposit, charge}
                ' Each successful insert marks its row Imported.
                Assert.Equal("Imported", row.Status)
            Next
            Dim register = TxnIDs(p.GetBankTrans("Checking", #2/1/2026#, #2/28/2026#))
            ' The AcctSoftID the insert writes is the TxnID the register shows.
            Assert.Contains(check.AcctSoftID, register)
            Assert.Contains(deposit.AcctSoftID, register)
            ' Card charges are read back through their own query on the card account.
            Assert.Contains(charge.AcctSoftID, TxnIDs(p.GetCreditCardTransactions("Visa Card", #2/1/2026#, #2/28/2026#)))
        Finally
            p.Dispose()
        End Try
    End Sub

    <Theory, InlineData("2006"), InlineData("2009")>
    Public Sub AddsAVendorAndACustomer(year As String)
        Dim p = Open(year)
        Try
            Dim vendor As VendorsRow = New VendorsDataTable().NewVendorsRow
            vendor.Name = "Harbor Fish Market"
            vendor.FullName = vendor.Name
            Dim customer As CustomersRow = New CustomersDataTable().NewCustomersRow
            customer.Name = "Bayview Inn"
            customer.FullName = customer.Name
            ' Both adds return True, and the list queries show the new names at once.
            Assert.True(p.AddVendor(vendor))
            Assert.True(p.AddCustomer(customer))
            Assert.Contains("Harbor Fish Market", p.GetVendors().Select().Select(Function(r) r("Name").ToString))
            Assert.Contains("Bayview Inn", p.GetCustomerJobs(True).Select().Select(Function(r) r("FullName").ToString))
        Finally
            p.Dispose()
        End Try
    End Sub

    ''' <summary>eZAccountImport sends Cleared and Pending; QBClass8 sends Pending as QuickBooks' pending, QBClass5 as not cleared.</summary>
    <Theory, InlineData("2006", "NotCleared"), InlineData("2009", "Pending")>
    Public Sub SetsTheClearedStatusAsTheProviderMapsIt(year As String, pendingSentAs As String)
        Dim p = Open(year)
        Try
            ' SetClearStatus returns True for a known TxnID.
            Assert.True(p.SetClearStatus("11-1767225600", ClearStatus.Cleared))
            Assert.True(p.SetClearStatus("12-1767225600", ClearStatus.Pending))
            ' An unknown TxnID gives False instead of an exception.
            Assert.False(p.SetClearStatus("999-1", ClearStatus.Cleared))
        Finally
            p.Dispose()
        End Try
        ' The copy is read once the provider is disposed, mapping each check's TxnID to its stored
        ' ClearedStatus.
        Dim checks = XDocument.Load(companyFile).Root.Elements("CheckRet").ToDictionary(Function(c) c.Element("TxnID").Value, Function(c) c.Element("ClearedStatus").Value)
        Assert.Equal("Cleared", checks("11-1767225600"))
        ' Cleared is stored the same by both providers; Pending is stored as each provider maps
        ' it.
        Assert.Equal(pendingSentAs, checks("12-1767225600"))
    End Sub

    <Theory, InlineData("2006"), InlineData("2009")>
    Public Sub AnUnknownAccountMarksTheRowAsAnError(year As String)
        Dim p = Open(year)
        Try
            Dim check = NewTran("Check", "No Such Bank", "Office Supplies", "Paper Street Supplies", 10D)
            ' An unknown bank account does not throw: the row's Status becomes Error and its
            ' Message names the account.
            p.InsertBankTransaction(check, False)
            Assert.Equal("Error", check.Status)
            Assert.Contains("No Such Bank", check.Message)
        Finally
            p.Dispose()
        End Try
    End Sub

    <Theory, InlineData("2006"), InlineData("2009")>
    Public Sub AnInvalidTransactionTypeIsRefused(year As String)
        Dim p = Open(year)
        Try
            ' Transfer is not a bank transaction type and Check is not a card type, so both
            ' inserts throw.
            Assert.Throws(Of InvalidBankTransactionException)(Sub() p.InsertBankTransaction(NewTran("Transfer", "Checking", "Rent", "", 5D), False))
            Assert.Throws(Of InvalidBankTransactionException)(Sub() p.InsertCreditCardTransaction(NewTran("Check", "Visa Card", "Rent", "", 5D), False))
        Finally
            p.Dispose()
        End Try
    End Sub

    <Theory, InlineData("2006"), InlineData("2009")>
    Public Sub AMissingCompanyFileIsReported(year As String)
        ' The factory itself throws when the file the variable names is missing, before any
        ' session; Dispose resets the variable.
        Environment.SetEnvironmentVariable("QBFC_COMPANY_FILE", companyFile & ".missing")
        Assert.Throws(Of NoCompanyFileException)(Function() AcctSoftFactory.AcctSoftFactory.GetAcctSoftFactory("QBProviders.Tests", "QuickBooks Pro", year, "US"))
    End Sub

    <Fact>
    Public Sub QBClass5ChecksAreKeptForTheirBankAccount()
        Dim p = Open("2006")
        Try
            ' QBClass5's GetChecks fills the given table with the checks of the named account in
            ' the range.
            Assert.Contains("10-1767225600", TxnIDs(p.GetChecks(New BankTransactionsDataTable, "Checking", #1/1/2026#, #1/31/2026#)))
        Finally
            p.Dispose()
        End Try
    End Sub

    <Theory, InlineData("2006"), InlineData("2009")>
    Public Sub InvoicesAndCreditsWithoutADueDateAreRead(year As String)
        Dim doc = XDocument.Load(companyFile)
        ' Every DueDate element is removed from the copy before the provider opens it.
        doc.Root.Descendants("DueDate").Remove()
        doc.Save(companyFile)
        Dim p = Open(year)
        Try
            ' A missing due date reads as Date.MinValue for invoices and credits alike.
            Assert.Equal(Date.MinValue, p.GetInvoices("", "").Single(Function(r) r.RefNumber = "INV-1001").DueDate)
            Assert.Equal(Date.MinValue, p.GetCustomerCredits("", "").Single(Function(r) r.RefNumber = "CM-1").DueDate)
        Finally
            p.Dispose()
        End Try
    End Sub

    <Theory, InlineData("2006"), InlineData("2009")>
    Public Sub AnItemAfterASubItemIsListedAtTheTopLevel(year As String)
        Dim doc = XDocument.Load(companyFile)
        ' A payment item is appended at the end of the company file, after all existing items.
        doc.Root.Add(XElement.Parse("<ItemPaymentRet><ListID>80000099-1767225600</ListID><Name>Bulk Credit</Name><IsActive>true</IsActive></ItemPaymentRet>"))
        doc.Save(companyFile)
        Dim p = Open(year)
        Try
            ' The sample's Sourdough, a sub-item, comes just before it.
            Assert.Equal(0, p.GetItems().Single(Function(r) r("FullName").ToString = "Bulk Credit")("SubLevel"))
        Finally
            p.Dispose()
        End Try
    End Sub

    ''' <summary>With debug logging on, QBClass8 reads vendors ten at a time; a session may report qbXML 13.</summary>
    <Fact>
    Public Sub QBClass8ReadsVendorsPageByPageOnATwoDigitQBXMLVersion()
        Dim doc = XDocument.Load(companyFile)
        ' The session reports a version list whose last entry has a two-digit major number.
        doc.Root.SetAttributeValue("Versions", "2.1 6.0 8.0 13.0")
        For Each name In {"Alder Mill", "Birch Dairy", "Cedar Eggs", "Dune Salt", "Elm Butter", "Fir Honey"}
            ' Six active top-level vendors are added to the copy.
            doc.Root.Add(XElement.Parse("<VendorRet><ListID>" & name & "</ListID><Name>" & name & "</Name><IsActive>true</IsActive><Sublevel>0</Sublevel></VendorRet>"))
        Next
        ' With the sample's four active vendors they fill one page exactly.
        doc.Save(companyFile)
        ' Setting the log repository's Configured flag makes the provider take its debug-logging
        ' path; Finally sets it back so later tests keep the default.
        log4net.LogManager.GetRepository().Configured = True
        Dim p = Open("2009")
        Try
            ' A second BeginSession is given the company file path explicitly.
            p.BeginSession(companyFile)
            Dim names = p.GetVendors().Select().Select(Function(r) r("Name").ToString).ToList
            ' Ten names, all distinct, show that the pages neither repeat nor drop a vendor.
            Assert.Equal(10, names.Count)
            Assert.Equal(10, names.Distinct.Count)
            ' The vendor list carries each vendor's prefill account.
            Assert.Equal("Rent", p.GetVendors().Single(Function(r) r.Name = "Landmark Properties")("PrefillAccountRef"))
        Finally
            p.Dispose()
            log4net.LogManager.GetRepository().Configured = False
        End Try
    End Sub

    <Fact>
    Public Sub TheOnlineEditionTicketIsStoredAndReadBack()
        ' A GUID in the app name keeps this test's registry key apart from any other.
        Dim app As String = "QBProviders.Tests " & Guid.NewGuid().ToString
        Try
            ' Stores the ticket and install ID under the current user's key for that app name.
            QBClass8.Common.SetQBOERegistry(app, "TGT-1", "install-1")
            Dim ticket As String = "", installId As String = ""
            QBClass8.Common.RetrieveQBOERegistry(app, ticket, installId)
            Assert.Equal({"TGT-1", "install-1"}, {ticket, installId})
            ' A key that holds no ticket reads as an empty one.
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\\Intuit\\QBOEQBXMLRP\\" & app & "\\", True).DeleteValue("ConnTkt")
            ' The ticket value was just deleted from the key while the key itself remains.
            QBClass8.Common.RetrieveQBOERegistry(app, ticket, installId)
            Assert.Equal("", ticket)
        Finally
            ' Removes the app's key whatever the asserts did.
            QBClass8.Common.ClearQBOERegistry(app)
        End Try
    End Sub

End Class
