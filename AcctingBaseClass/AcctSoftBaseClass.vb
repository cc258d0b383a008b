Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables
Imports AcctingBaseClass.AcctSoftCommon

''' <summary>
''' The base of every accounting-software provider. The program holds its provider through this
''' type; a member a provider does not override answers NotSupportedException, except the jobs
''' below that the base does itself from the provider's own members.
''' </summary>
Public MustInherit Class AcctSoftBaseClass

    ''' <summary>
    ''' One logger for every provider, since the field is Shared; the session members and the base's
    ''' combined jobs such as GetCheckPayees and UpdateCheck write to it.
    ''' </summary>
    Protected Shared log As log4net.ILog = log4net.LogManager.GetLogger("ClassLibrary")

    ''' <summary>When set, account display names start with the account number.</summary>
    Public Shared UseAcctNumber As Boolean

    ''' <summary>The folder where providers keep their connection tokens.</summary>
    Public Shared Property TokenLocation As String

    ''' <summary>Set by the program while it imports names whose private details it needs.</summary>
    Public Property GetPrivateData As Boolean

    ''' <summary>
    ''' Set once by the constructor; SoftwareVersion is named in every NotSupportedException message
    ''' and in the sales-receipt status text, and all four are logged when a session begins.
    ''' </summary>
    Protected ReadOnly ApplicationName As String
    Protected ReadOnly SoftwareVersion As String
    Protected ReadOnly SoftwareYear As String
    Protected ReadOnly SoftwareCountry As String

    ''' <summary>
    ''' Only stores the four settings; nothing here opens a connection or checks the values.
    ''' </summary>
    Public Sub New(ByVal iApplicationName As String, ByVal iVersion As String, ByVal iYear As String, ByVal iCountry As String)
        ApplicationName = iApplicationName
        SoftwareVersion = iVersion
        SoftwareYear = iYear
        SoftwareCountry = iCountry
    End Sub

    ''' <summary>The text a list shows for a name: indented two spaces a level, then the kind.</summary>
    Public Shared Function CreateDisplayName(ByVal iName As String, ByVal iSubLevel As Integer, ByVal iKind As String) As String
        ' Passes an empty account number, so the text is the name alone.
        Return CreateDisplayName(iName, iSubLevel, iKind, "")
    End Function

    ''' <summary>As above, with the account number before the name when there is one.</summary>
    Public Shared Function CreateDisplayName(ByVal iName As String, ByVal iSubLevel As Integer, ByVal iKind As String, ByVal iAcctNumber As String) As String
        ' Two spaces per level, with a negative level counted as 0. For name "Rent" at level 1
        ' with kind "Expense": indent 2, "Rent" padded to 38, then " Expense", so the kind starts
        ' at column 42. PadRight never truncates, so a text longer than its width pushes the kind
        ' right. From level 20 up the width is held at 1.
        Dim indent As Integer = Math.Max(iSubLevel, 0) * 2
        ' A null or empty account number leaves the name alone; otherwise one space separates
        ' number and name.
        Dim text As String = If(String.IsNullOrEmpty(iAcctNumber), iName, iAcctNumber & " " & iName)
        Return New String(" "c, indent) & text.PadRight(Math.Max(40 - indent, 1)) & " " & iKind
    End Function

    ''' <summary>
    ''' Returns the exception rather than throwing it, so each unsupported member reads "Throw
    ''' Unsupported(name)" and the message names both the member and SoftwareVersion.
    ''' </summary>
    Private Function Unsupported(ByVal member As String) As NotSupportedException
        Return New NotSupportedException(member & " is not supported by " & SoftwareVersion & ".")
    End Function

#Region "Session"

    ''' <summary>
    ''' The base only logs. The file-name overload below calls this one through the overridable
    ''' slot, so a provider that overrides only this overload also handles calls that pass a file
    ''' name.
    ''' </summary>
    Public Overridable Sub BeginSession()
        log.Info("Begin session: " & ApplicationName & " with " & SoftwareVersion & " " & SoftwareYear & " " & SoftwareCountry)
    End Sub

    Public Overridable Sub BeginSession(ByVal filename As String)
        BeginSession()
    End Sub

    ''' <summary>
    ''' The base only logs; it holds nothing to close.
    ''' </summary>
    Public Overridable Sub EndSession()
        log.Info("End session: " & ApplicationName)
    End Sub

    ''' <summary>The base holds no connection of its own to release.</summary>
    Public Overridable Sub Dispose()
        ' The class does not implement IDisposable, so a Using block cannot call this; callers
        ' must call it themselves.
        log.Debug("Dispose: " & ApplicationName)
    End Sub

    ''' <summary>
    ''' Unlike the list and register members, these two answer False instead of throwing. The
    ''' program can therefore ask about payment support before it calls a payment member.
    ''' </summary>
    Public Overridable Function SupportsPayments() As Boolean
        Return False
    End Function

    Public Overridable Function SupportsBillPayments() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Throws until a provider overrides it, like every member below that only calls Unsupported.
    ''' </summary>
    Public Overridable Function GetBankTransTypes() As ArrayList
        Throw Unsupported("GetBankTransTypes")
    End Function

    Public Overridable Function GetCCTransTypes() As ArrayList
        Throw Unsupported("GetCCTransTypes")
    End Function

#End Region

#Region "Lists"

    Public Overridable Function GetVendors() As VendorsDataTable
        Throw Unsupported("GetVendors")
    End Function

    Public Overridable Function GetVendorsWithFullInfo() As VendorsDataTable
        Throw Unsupported("GetVendorsWithFullInfo")
    End Function

    Public Overridable Function GetClasses() As ClassesDataTable
        Throw Unsupported("GetClasses")
    End Function

    Public Overridable Function GetOtherNames() As OtherNamesDataTable
        Throw Unsupported("GetOtherNames")
    End Function

    Public Overridable Function GetCustomers(ByVal minimalresults As Boolean) As CustomersDataTable
        Throw Unsupported("GetCustomers")
    End Function

    Public Overridable Function GetCustomerJobs(ByVal minimalresults As Boolean) As CustomersDataTable
        Throw Unsupported("GetCustomerJobs")
    End Function

    Public Overridable Function GetEmployees() As EmployeesDataTable
        Throw Unsupported("GetEmployees")
    End Function

    Public Overridable Function GetItems() As ComboDisplayDataTable
        Throw Unsupported("GetItems")
    End Function

    Public Overridable Sub GetCompanyInfo(ByRef iBusinessRegInfo As CommonStructs.BusinessRegInfo, ByRef iAddress As Address)
        Throw Unsupported("GetCompanyInfo")
    End Sub

    ''' <summary>
    ''' Every name a check can be written to: vendors (sort order 1), customers and jobs (2),
    ''' employees (3) and other names (4).
    ''' </summary>
    Public Overridable Function GetCheckPayees() As ComboDisplayDataTable
        ' If a provider overrides any one of GetVendors, GetCustomerJobs, GetEmployees or
        ' GetOtherNames, the whole call fails with NotSupportedException. AddPayees skips only
        ' lists returned as Nothing; it does not catch exceptions.
        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)
        Dim payees As New ComboDisplayDataTable
        AddPayees(payees, GetVendors(), "Vendors", 1)
        ' Passes True, so the provider may return its short customer-and-job list.
        AddPayees(payees, GetCustomerJobs(True), "Customers", 2)
        AddPayees(payees, GetEmployees(), "Employees", 3)
        AddPayees(payees, GetOtherNames(), "Other Names", 4)
        log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod().Name)
        Return payees
    End Function

    Private Shared Sub AddPayees(ByVal payees As ComboDisplayDataTable, ByVal names As DataTable, ByVal kind As String, ByVal sortorder As Integer)
        ' A list returned as Nothing adds no rows. Each list that is returned must have
        ' DisplayName, FullName and SubLevel columns, or the row indexer throws ArgumentException.
        If names Is Nothing Then Return
        For Each row As DataRow In names.Rows
            ' SubLevel is passed as text. The sort order keeps the four groups in call order
            ' (vendors 1 through other names 4) when the combined table is sorted.
            payees.AddComboDisplayRow(row("DisplayName").ToString, row("FullName").ToString, kind, row("SubLevel").ToString, sortorder)
        Next
    End Sub

#End Region

#Region "Accounts"

    ''' <summary>
    ''' Every account query throws until overridden; the base derives none of them from
    ''' GetAllAccounts.
    ''' </summary>
    Public Overridable Function GetAllAccounts() As AccountsDataTable
        Throw Unsupported("GetAllAccounts")
    End Function

    Public Overridable Function GetBankAccts() As AccountsDataTable
        Throw Unsupported("GetBankAccts")
    End Function

    Public Overridable Function GetExpAccts() As AccountsDataTable
        Throw Unsupported("GetExpAccts")
    End Function

    Public Overridable Function GetOtherExpAccts() As AccountsDataTable
        Throw Unsupported("GetOtherExpAccts")
    End Function

    Public Overridable Function GetIncAccts() As AccountsDataTable
        Throw Unsupported("GetIncAccts")
    End Function

    Public Overridable Function GetOtherIncAccts() As AccountsDataTable
        Throw Unsupported("GetOtherIncAccts")
    End Function

    Public Overridable Function GetOtherCurrentLiabAccts() As AccountsDataTable
        Throw Unsupported("GetOtherCurrentLiabAccts")
    End Function

    Public Overridable Function GetOtherCurrentAccts() As AccountsDataTable
        Throw Unsupported("GetOtherCurrentAccts")
    End Function

    Public Overridable Function GetOtherAssetsAccts() As AccountsDataTable
        Throw Unsupported("GetOtherAssetsAccts")
    End Function

    Public Overridable Function GetNonPostingAccts() As AccountsDataTable
        Throw Unsupported("GetNonPostingAccts")
    End Function

    Public Overridable Function GetLongLiabAccts() As AccountsDataTable
        Throw Unsupported("GetLongLiabAccts")
    End Function

    Public Overridable Function GetFixedAssetAccts() As AccountsDataTable
        Throw Unsupported("GetFixedAssetAccts")
    End Function

    Public Overridable Function GetEquityAccts() As AccountsDataTable
        Throw Unsupported("GetEquityAccts")
    End Function

    Public Overridable Function GetCGSAccts() As AccountsDataTable
        Throw Unsupported("GetCGSAccts")
    End Function

    Public Overridable Function GetCurrentAssetAccts() As AccountsDataTable
        Throw Unsupported("GetCurrentAssetAccts")
    End Function

    Public Overridable Function GetARAccts() As AccountsDataTable
        Throw Unsupported("GetARAccts")
    End Function

    Public Overridable Function GetAPAccts() As AccountsDataTable
        Throw Unsupported("GetAPAccts")
    End Function

    Public Overridable Function GetCreditCardAccts() As AccountsDataTable
        Throw Unsupported("GetCreditCardAccts")
    End Function

#End Region

#Region "Registers"

    Public Overridable Function GetBankTrans(ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date) As BankTransactionsDataTable
        Throw Unsupported("GetBankTrans")
    End Function

    ''' <summary>A provider without a multi-currency register answers from the plain one.</summary>
    Public Overridable Function GetMulitCurrencyBankTrans(ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date) As BankTransactionsDataTable
        ' A provider that overrides only GetBankTrans serves both calls. One that overrides
        ' neither throws, with "GetBankTrans" named in the message.
        Return GetBankTrans(iAcctName, iStartDate, iEndDate)
    End Function

    Public Overridable Function GetCreditCardTransactions(ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date) As BankTransactionsDataTable
        Throw Unsupported("GetCreditCardTransactions")
    End Function

    Public Overridable Function GetChecks(ByRef bankTranList As BankTransactionsDataTable, ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date) As BankTransactionsDataTable
        Throw Unsupported("GetChecks")
    End Function

    Public Overridable Function GetPaymentsToDeposit() As BankTransactionsDataTable
        Throw Unsupported("GetPaymentsToDeposit")
    End Function

    Public Overridable Function SetClearStatus(ByVal iTranID As String, ByVal iClearStatus As ClearStatus) As Boolean
        Throw Unsupported("SetClearStatus")
    End Function

    Public Overridable Sub InsertBankTransaction(ByRef iBankTran As BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        Throw Unsupported("InsertBankTransaction")
    End Sub

    Public Overridable Sub InsertCreditCardTransaction(ByRef iBankTran As BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        Throw Unsupported("InsertCreditCardTransaction")
    End Sub

    Public Overridable Sub ReceivePayment(ByRef iBankTran As BankTransactionsRow, ByVal iMemo As String, ByVal iAutoApply As Boolean)
        Throw Unsupported("ReceivePayment")
    End Sub

    ''' <summary>
    ''' Used when the program creates customers for new payees: the check's payee becomes the
    ''' customer of that name, which is added with the check's address when it does not exist.
    ''' </summary>
    Public Overridable Sub UpdateCheck(ByVal iBankTran As BankTransactionsRow)
        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)
        ' The payee is trimmed before the lookup. A blank payee returns at once: nothing is looked
        ' up, nothing is added and the Exit log line is not written.
        Dim payee As String = iBankTran.Payee.Trim
        If payee.Length = 0 Then Return
        Dim found As DataRow() = Nothing
        ' The customer-and-job list is fetched afresh on each call, so every check costs one full
        ' list query.
        Dim customers As CustomersDataTable = GetCustomerJobs(True)
        If customers IsNot Nothing Then
            ' Doubling single quotes keeps a payee such as O'Brien from breaking the filter: it
            ' becomes FullName = 'O''Brien' OR Name = 'O''Brien'. Matching on Name lets a short
            ' name find a customer whose FullName differs.
            found = customers.Select("FullName = '" & payee.Replace("'", "''") & "' OR Name = '" & payee.Replace("'", "''") & "'")
        End If
        If found IsNot Nothing AndAlso found.Length > 0 Then
            ' The first match wins, and the payee becomes that row's FullName even when the match
            ' was on Name.
            iBankTran.Payee = found(0)("FullName").ToString
        Else
            ' The row comes from a throwaway table and is never added to it, so AddCustomer
            ' receives a detached row.
            Dim customer As CustomersRow = New CustomersDataTable().NewCustomersRow
            customer.Name = payee
            customer.FullName = payee
            customer.BillAddr1 = iBankTran.Addr1
            customer.BillAddr2 = iBankTran.Addr2
            customer.BillCity = iBankTran.City
            customer.BillState = iBankTran.State
            customer.BillPostalCode = iBankTran.Postal
            customer.Country = iBankTran.Country
            ' If AddCustomer returns False, this throws and Payee keeps its trimmed-off original
            ' value. A provider without AddCustomer throws NotSupportedException here instead.
            If Not AddCustomer(customer) Then Throw New GeneralAcctSoftException("The customer " & payee & " could not be added.")
            ' AddCustomer takes the row ByRef, so FullName is read from whatever row the provider
            ' leaves in the variable.
            iBankTran.Payee = customer.FullName
        End If
        log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

#End Region

#Region "Bills and invoices"

    ''' <summary>
    ''' Both GetBills overloads throw until overridden; neither calls the other.
    ''' </summary>
    Public Overridable Function GetBills(ByVal iPayee As String) As BillsDataTable
        Throw Unsupported("GetBills")
    End Function

    Public Overridable Function GetBills(ByVal filter As String, ByVal filtervalue As String) As BillsDataTable
        Throw Unsupported("GetBills")
    End Function

    Public Overridable Function GetVendorCredits(ByVal filter As String, ByVal filtervalue As String) As BillsDataTable
        Throw Unsupported("GetVendorCredits")
    End Function

    Public Overridable Function GetJournalEntries(ByVal filter As String, ByVal filtervalue As String) As JournalEntryDataTable
        Throw Unsupported("GetJournalEntries")
    End Function

    Public Overridable Function GetInvoices(ByVal iCustomer As String) As InvoiceDataTable
        Throw Unsupported("GetInvoices")
    End Function

    Public Overridable Function GetInvoices(ByVal filter As String, ByVal filtervalue As String) As InvoiceDataTable
        Throw Unsupported("GetInvoices")
    End Function

    ''' <summary>A provider without a dated invoice query answers from the undated one.</summary>
    Public Overridable Function GetInvoices(ByVal filter As String, ByVal filtervalue As String, ByVal startdate As Date, ByVal enddate As Date) As InvoiceDataTable
        ' Fetches the undated list and removes rows outside the range afterwards. A provider
        ' without the two-argument GetInvoices still throws NotSupportedException here.
        Return InDateRange(GetInvoices(filter, filtervalue), startdate, enddate)
    End Function

    Public Overridable Function GetCustomerCredits(ByVal filter As String, ByVal filtervalue As String) As InvoiceDataTable
        Throw Unsupported("GetCustomerCredits")
    End Function

    Public Overridable Function GetCustomerCredits(ByVal filter As String, ByVal filtervalue As String, ByVal startdate As Date, ByVal enddate As Date) As InvoiceDataTable
        ' Same fallback as the dated GetInvoices, built on the undated GetCustomerCredits.
        Return InDateRange(GetCustomerCredits(filter, filtervalue), startdate, enddate)
    End Function

    ''' <summary>A provider that cannot read sales receipts has none to show.</summary>
    Public Overridable Function GetSalesReceipts(ByVal filter As String, ByVal filtervalue As String, ByVal startdate As Date, ByVal enddate As Date) As InvoiceDataTable
        ' Returns an empty table rather than Nothing, so callers can loop over the result without
        ' a null check.
        Return New InvoiceDataTable
    End Function

    Private Shared Function InDateRange(ByVal docs As InvoiceDataTable, ByVal startdate As Date, ByVal enddate As Date) As InvoiceDataTable
        ' Nothing passes through unchanged, so the dated fallbacks return Nothing whenever the
        ' undated query does.
        If docs Is Nothing Then Return Nothing
        ' Select() copies the current rows into an array, so deleting inside the loop does not
        ' change the sequence being enumerated.
        For Each row As InvoiceRow In docs.Select()
            Dim txnDate As Date
            ' Only the day part is compared, so a row at any hour of the end day is kept. A
            ' TxnDate that does not parse in the current culture is also kept, not dropped.
            If Date.TryParse(row.TxnDate, txnDate) AndAlso (txnDate.Date < startdate.Date OrElse txnDate.Date > enddate.Date) Then row.Delete()
        Next
        ' Makes the deletions final and marks every remaining row Unchanged, so a caller checking
        ' RowState afterwards no longer sees Added rows.
        docs.AcceptChanges()
        Return docs
    End Function

    Public Overridable Sub AddInvoice(ByRef invoice As InvoiceRow, ByVal addresses As AddressDataTable, ByVal items As ItemLineDataTable, ByVal includevat As Boolean)
        Throw Unsupported("AddInvoice")
    End Sub

    ''' <summary>A provider that cannot post sales receipts marks the receipt as not imported.</summary>
    Public Overridable Sub AddSalesReceipt(ByRef salesReceipt As InvoiceRow, ByVal addresses As AddressDataTable, ByVal items As ItemLineDataTable, ByVal includevat As Boolean)
        ' Records the failure on the row instead of throwing, so a batch of receipts carries on.
        ' The row is changed in place even though it is passed ByRef.
        salesReceipt.Status = "Error"
        salesReceipt.StatusMsg = "Sales receipts are not supported by " & SoftwareVersion & "."
    End Sub

    Public Overridable Sub AddCustomerCredit(ByRef credit As InvoiceRow, ByVal items As ItemLineDataTable)
        Throw Unsupported("AddCustomerCredit")
    End Sub

    Public Overridable Sub AddJournalEntry(ByRef journalentry As JournalEntryRow, ByVal journallines As JournalLineDataTable)
        Throw Unsupported("AddJournalEntry")
    End Sub

#End Region

#Region "Names"

    ''' <summary>
    ''' Both add members throw until overridden, so UpdateCheck and QuickAdd fail with
    ''' NotSupportedException on a provider that lacks them.
    ''' </summary>
    Public Overridable Function AddCustomer(ByRef iCustomer As CustomersRow) As Boolean
        Throw Unsupported("AddCustomer")
    End Function

    Public Overridable Function AddVendor(ByRef iVendor As VendorsRow) As Boolean
        Throw Unsupported("AddVendor")
    End Function

    Public Overridable Sub UpdateVendor(ByVal iVendor As VendorsRow)
        Throw Unsupported("UpdateVendor")
    End Sub

    ''' <summary>Adds a vendor or customer known only by its name.</summary>
    Public Overridable Function QuickAdd(ByVal iName As String, ByVal iType As QuickAddTypes) As Boolean
        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)
        ' Any value other than Vendor, Customer included, creates a customer.
        Select Case iType
            Case QuickAddTypes.Vendor
                Dim vendor As VendorsRow = New VendorsDataTable().NewVendorsRow
                vendor.Name = iName
                vendor.FullName = iName
                ' The result is whatever AddVendor returns. Both new rows set Name and FullName to
                ' the same text, and the new row is detached from its throwaway table.
                Return AddVendor(vendor)
            Case Else
                Dim customer As CustomersRow = New CustomersDataTable().NewCustomersRow
                customer.Name = iName
                customer.FullName = iName
                Return AddCustomer(customer)
        End Select
    End Function

#End Region

End Class
