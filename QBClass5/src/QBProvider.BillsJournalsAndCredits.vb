' Reads bills, vendor credits, journal entries, customer credit memos and active other names from
' QuickBooks through the QBFC5 COM interfaces, and writes customer credit memos back, converting
' between QBFC request and response objects and the application's typed data tables. Each query
' and add here, apart from GetBankAccts, follows the same path: check that QBSessionMgr exists,
' get a fresh message set from GetLatestMsgSetRequest, append one request, log its XML, send it
' with DoRequests and read only the first response in the list. Queries copy each returned record
' into a new table row. AddCustomerCredit has BuildCustCreditAddRq fill its message set and then
' reports the outcome on the row it was given. Exceptions are logged and rethrown to the caller.
Imports Interop.QBFC5
Imports VelvoTix.CommonClasses.CommonTables
Imports AcctingBaseClass.AcctSoftCommon
Imports VelvoTix.CommonClasses.CommonStructs
Imports VelvoTix.CommonClasses.CommonTypes
Imports System.Reflection.MethodBase
Imports System.Reflection.MethodInfo
Imports AcctingBaseClass.AcctSoftBaseClass.CommonBLClass
Partial Public Class QBProvider
    Inherits AcctingBaseClass.AcctSoftBaseClass


#Region "Member Variables"

#End Region

#Region "Accessors and Mutators"


#End Region

#Region "Bill Queries"
    ''' <summary>
    ''' Returns bills matching a vendor full name (filter "Payee") or a reference number (filter
    ''' "RefNumber"); any other filter string adds no filter to the query. filter must not be
    ''' Nothing, since Equals is called on it. The result is Nothing when the response list or the
    ''' detail is missing, an empty table when QuickBooks reports a nonzero status, and otherwise
    ''' one row per returned bill.
    ''' </summary>
    Overrides Function GetBills(ByVal filter As String, ByVal filtervalue As String) As VelvoTix.CommonClasses.CommonTables.BillsDataTable
        log.Debug("Enter:" & GetCurrentMethod.Name)
        Try
            ' Fails before any request is built; the exception is caught below, logged and
            ' rethrown.
            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB Bill Retrieval")
            Dim bills As New BillsDataTable
            ' create message set request object to hold our request
            Dim requestMsgSet As IMsgSetRequest
            requestMsgSet = GetLatestMsgSetRequest()
            ' roeContinue asks QuickBooks to keep processing after a failed request, so a failure
            ' is read from the response status checked below.
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            ' create a BillQuery object and populate it's filter data
            Dim ItemBillQuery As IBillQuery
            ItemBillQuery = requestMsgSet.AppendBillQueryRq()
            ' Equals is an exact, case-sensitive comparison, so a value such as "payee" matches
            ' neither branch and the query goes out with no filter.
            If filter.Equals("Payee") Then
                ItemBillQuery.ORBillQuery.BillFilter.EntityFilter.OREntityFilter.FullNameList.Add(filtervalue)
            ElseIf filter.Equals("RefNumber") Then
                ItemBillQuery.ORBillQuery.RefNumberList.Add(filtervalue)
            End If
            ' Request and response XML are logged at debug level, which records the filter value
            ' and the returned data.
            log.Debug(requestMsgSet.ToXMLString)
            ' submit request and get response
            Dim responseMsgSet As IMsgSetResponse
            responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
            ' evaluate response if there is one
            If responseMsgSet.ResponseList Is Nothing Then Return Nothing
            log.Debug(responseMsgSet.ToXMLString)
            Dim oResponse As IResponse
            ' Only one query was appended to the message set, so index 0 holds its response.
            oResponse = responseMsgSet.ResponseList.GetAt(0)

            ' Status 0 is success. Any other status skips the loop, and the empty table is
            ' returned without raising an error.
            If oResponse.StatusCode = 0 Then
                Dim QBBillRetList As IBillRetList
                QBBillRetList = oResponse.Detail
                Dim bt = New BillTransaction()
                ' A successful response with no detail gives Nothing rather than an empty table,
                ' so callers have to handle both results.
                If QBBillRetList Is Nothing Then Return Nothing
                ' loopn thru retrieved bills
                Dim i As Integer
                For i = 0 To QBBillRetList.Count - 1
                    ' add to bills datatable
                    Dim bill As IBillRet = QBBillRetList.GetAt(i)
                    Dim id = bill.TxnID.GetValue()
                    Dim vend = bill.VendorRef.FullName.GetValue
                    Dim apacct = bill.APAccountRef.FullName.GetValue
                    Dim txnDate = bill.TxnDate.GetValue
                    Dim refnum As String
                    ' RefNumber is optional on a returned bill and is Nothing when absent, so
                    ' calling GetValue on it without this check would fail.
                    If Not bill.RefNumber Is Nothing Then
                        refnum = bill.RefNumber.GetValue
                    Else
                        refnum = String.Empty
                    End If
                    Dim dueDate As DateTime
                    If Not bill.DueDate Is Nothing Then
                        dueDate = bill.DueDate.GetValue
                    Else
                        ' Assigning Nothing to a DateTime gives its default value,
                        ' DateTime.MinValue, which is what the row holds for a bill with no due
                        ' date.
                        dueDate = Nothing
                    End If
                    Dim amountDue As Decimal = bill.AmountDue.GetValue
                    ' AmountDue, not the bill total, goes into the amount column. ID, reference,
                    ' vendor, AP account and the two dates fill their positions, and the other
                    ' text columns are left empty with False in the boolean column.
                    bills.AddBillsRow(id, refnum, amountDue, String.Empty, String.Empty, vend, String.Empty, String.Empty, String.Empty, False, String.Empty, apacct, String.Empty, String.Empty, String.Empty, txnDate, dueDate)
                Next
            End If
            Return bills
        Catch ex As Exception
            log.Error("Error get filtered Bills. filter: " & filter & "filtervalue: " & filtervalue, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same flow as GetBills, but for vendor credits, which are returned in a BillsDataTable so
    ''' callers can handle them with the same columns as bills. The "Payee" and "RefNumber" filters
    ''' go through the transaction query's entity and reference-number lists instead of the bill
    ''' filter. The results match GetBills: Nothing for a missing response list or detail, and an
    ''' empty table for a nonzero status.
    ''' </summary>
    Overrides Function GetVendorCredits(ByVal filter As String, ByVal filtervalue As String) As VelvoTix.CommonClasses.CommonTables.BillsDataTable
        log.Debug("Enter:" & GetCurrentMethod.Name)
        Try
            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB Bill Retrieval")
            Dim vendorcredits As New BillsDataTable
            ' create message set request object to hold our request
            Dim requestMsgSet As IMsgSetRequest
            requestMsgSet = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            ' create a VendorCreditQuery object and populate it's filter data
            Dim ItemVendorCreditQuery As IVendorCreditQuery
            ItemVendorCreditQuery = requestMsgSet.AppendVendorCreditQueryRq()
            If filter.Equals("Payee") Then
                ' Matches on the vendor's full name, exactly as passed in filtervalue.
                ItemVendorCreditQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(filtervalue)
            ElseIf filter.Equals("RefNumber") Then
                ItemVendorCreditQuery.ORTxnQuery.RefNumberList.Add(filtervalue)
            End If
            log.Debug(requestMsgSet.ToXMLString)
            ' submit request and get response
            Dim responseMsgSet As IMsgSetResponse
            responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
            ' evaluate response if there is one
            If responseMsgSet.ResponseList Is Nothing Then Return Nothing
            log.Debug(responseMsgSet.ToXMLString)
            Dim oResponse As IResponse
            oResponse = responseMsgSet.ResponseList.GetAt(0)

            If oResponse.StatusCode = 0 Then
                Dim QBBillRetList As IVendorCreditRetList
                QBBillRetList = oResponse.Detail
                Dim bt = New BillTransaction()
                If QBBillRetList Is Nothing Then Return Nothing
                ' loopn thru retrieved vendor credits
                Dim i As Integer
                For i = 0 To QBBillRetList.Count - 1
                    ' add to vendorcredits datatable
                    Dim vcredit As IVendorCreditRet = QBBillRetList.GetAt(i)
                    Dim id = vcredit.TxnID.GetValue()
                    Dim vend = vcredit.VendorRef.FullName.GetValue
                    ' VendorRef, APAccountRef and TxnDate are read without Nothing checks, unlike
                    ' RefNumber below.
                    Dim apacct = vcredit.APAccountRef.FullName.GetValue
                    Dim txnDate = vcredit.TxnDate.GetValue
                    Dim refnum As String
                    If Not vcredit.RefNumber Is Nothing Then
                        refnum = vcredit.RefNumber.GetValue
                    Else
                        refnum = String.Empty
                    End If

                    ' A vendor credit has no due date, so its due-date column gets Nothing
                    ' (DateTime.MinValue), where GetBills passes the bill's due date.
                    Dim creditAmount As Decimal = vcredit.CreditAmount.GetValue
                    ' CreditAmount is placed in the amount column where GetBills puts AmountDue,
                    ' with its sign left as QuickBooks returns it.
                    vendorcredits.AddBillsRow(id, refnum, creditAmount, String.Empty, String.Empty, vend, String.Empty, String.Empty, String.Empty, False, String.Empty, apacct, String.Empty, String.Empty, String.Empty, txnDate, Nothing)
                Next
            End If
            log.Debug("Exit:" & GetCurrentMethod.Name)
            Return vendorcredits
        Catch ex As Exception
            log.Error("Error get filtered Vendor Credits. filter: " & filter & "filtervalue: " & filtervalue, ex)
            Throw ex
        End Try
    End Function

#End Region

#Region "JournalEntry Queries"

    ''' <summary>
    ''' Obtains journal entries from QB based on a given filter and corresponding filter value
    ''' </summary>
    ''' <param name="filter">The filter to use on the retrieval</param>
    ''' <param name="filtervalue">The string value on which to do the filtering</param>
    ''' <returns>Zero or more journal entries from QB</returns>
    Overrides Function GetJournalEntries(ByVal filter As String, ByVal filtervalue As String) As JournalEntryDataTable
        ' Unlike GetBills, a successful response without detail gives an empty table here. A
        ' missing response list still returns Nothing, so callers can get either result.
        log.Debug("Enter:" & GetCurrentMethod.Name)
        Try
            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB Bill Retrieval")

            Dim je As New JournalEntryDataTable

            ' create message set request object to hold our request
            Dim requestMsgSet As IMsgSetRequest
            requestMsgSet = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

            ' create a JournalEntryQuery object and populate it's filter data
            Dim ItemJournalEntryQuery As IJournalEntryQuery
            ItemJournalEntryQuery = requestMsgSet.AppendJournalEntryQueryRq()

            ' Journal entries are filtered by entity full name for "Payee" or by reference number
            ' for "RefNumber"; other filter strings query without a filter.
            If filter.Equals("Payee") Then
                ItemJournalEntryQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(filtervalue)
            ElseIf filter.Equals("RefNumber") Then
                ItemJournalEntryQuery.ORTxnQuery.RefNumberList.Add(filtervalue)
            End If

            log.Debug(requestMsgSet.ToXMLString)

            ' submit request and get response
            Dim responseMsgSet As IMsgSetResponse
            responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)

            ' evaluate response if there is one
            If responseMsgSet.ResponseList Is Nothing Then Return Nothing

            log.Debug(responseMsgSet.ToXMLString)
            Dim oResponse As IResponse
            oResponse = responseMsgSet.ResponseList.GetAt(0)

            ' A nonzero status skips the loop, so the empty table is returned.
            If oResponse.StatusCode = 0 Then
                Dim QBJERetList As IJournalEntryRetList
                QBJERetList = oResponse.Detail

                ' Assigning to the function name and then exiting returns the still-empty table
                ' je.
                If QBJERetList Is Nothing Then GetJournalEntries = je : Exit Function

                ' loop thru retrieved JEs
                Dim i As Integer
                For i = 0 To QBJERetList.Count - 1
                    ' add to datatable
                    Dim retJE As IJournalEntryRet = QBJERetList.GetAt(i)
                    Dim id = retJE.TxnID.GetValue()
                    Dim txnDate = retJE.TxnDate.GetValue
                    Dim refnum As String
                    If Not retJE.RefNumber Is Nothing Then refnum = retJE.RefNumber.GetValue Else refnum = String.Empty
                    ' Only ID, date and reference number are copied. The entry's lines, accounts
                    ' and amounts are not read, the two text columns stay empty, and the last
                    ' column is False.
                    je.AddJournalEntryRow(id, String.Empty, txnDate, refnum, String.Empty, False)
                Next
            End If
            log.Debug("Exit:" & GetCurrentMethod.Name)
            GetJournalEntries = je

        Catch ex As Exception
            log.Error("Error get filtered journal entries. filter: " & filter & "filtervalue: " & filtervalue, ex)
            Throw ex
        End Try
    End Function

#End Region

#Region "CustomerCredit Adds"
    ''' <summary>
    ''' Sends one credit memo add built from the given row and item lines, with no addresses and tax
    ''' not marked as included. The result is recorded on the row itself: Status "Imported" with an
    ''' empty message, or "Error" with a message. A missing session throws ConnectionFailure, while
    ''' a missing response sets Error on the row instead of throwing.
    ''' </summary>
    Overrides Sub AddCustomerCredit(ByRef credit As InvoiceRow, ByVal items As VelvoTix.CommonClasses.CommonTables.ItemLineDataTable)
        log.Debug("Enter:" & GetCurrentMethod.Name)
        Try

            ' check to make sure we have an active connection
            If QBSessionMgr Is Nothing Then Throw New AcctingBaseClass.AcctSoftCommon.ConnectionFailure
            ' create message set request object to hold our request
            Dim requestMsgSet As IMsgSetRequest
            requestMsgSet = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            ' BuildCustCreditAddRq appends the CreditMemoAdd to this same message set, so it has
            ' to run before DoRequests sends it.
            Call BuildCustCreditAddRq(requestMsgSet, credit, Nothing, items, False)

            log.Debug(requestMsgSet.ToXMLString)

            ' submit request and get response
            Dim responseMsgSet As IMsgSetResponse
            responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)

            '' if no response at all from QB then bail
            If responseMsgSet Is Nothing Then credit.Status = "Error" : credit.StatusMsg = "QuickBooks failed to return a response." : Exit Sub
            log.Debug(responseMsgSet.ToXMLString)

            Dim rs As IResponseList = responseMsgSet.ResponseList
            If rs Is Nothing Then credit.Status = "Error" : credit.StatusMsg = "QuickBooks failed to return a response." : Exit Sub

            ' The add was the only request, so the first response carries its status. A nonzero
            ' code keeps the message QuickBooks returned so the user can see why the import
            ' failed.
            If rs.GetAt(0).StatusCode <> 0 Then
                credit.Status = "Error" : credit.StatusMsg = rs.GetAt(0).StatusMessage
            Else
                credit.Status = "Imported" : credit.StatusMsg = ""  'updated the status flag to imported
            End If
            log.Debug("Exit:" & GetCurrentMethod.Name)
        Catch ex As Exception
            log.Error(GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Appends one CreditMemoAdd to requestMsgSet, built from the invoice row's header fields, the
    ''' first Shipping and first Billing rows of addresses, and one line per item row. It sends
    ''' nothing itself. A Nothing message set makes it return without appending anything.
    ''' </summary>
    Private Sub BuildCustCreditAddRq(ByRef requestMsgSet As IMsgSetRequest, ByRef invoice As InvoiceRow, ByVal addresses As AddressDataTable, ByVal items As ItemLineDataTable, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & GetCurrentMethod.Name)
        If requestMsgSet Is Nothing Then Exit Sub

        ' add credit memo header data
        Dim creditMemo As ICreditMemoAdd
        creditMemo = requestMsgSet.AppendCreditMemoAddRq()
        creditMemo.CustomerRef.FullName.SetValue(invoice.Customer)
        ' Each optional header field is set only when its text form is non-empty, so blank values
        ' are left out of the request instead of being sent as empty strings.
        If invoice.ARAccount.ToString.Length > 0 Then creditMemo.ARAccountRef.FullName.SetValue(invoice.ARAccount)
        If invoice.TxnDate.ToString.Length > 0 Then creditMemo.TxnDate.SetValue(invoice.TxnDate)
        If invoice.Memo.ToString.Length > 0 Then creditMemo.Memo.SetValue(invoice.Memo)
        If invoice.PONumber.ToString.Length > 0 Then creditMemo.PONumber.SetValue(invoice.PONumber)
        If invoice.ClassRef.ToString.Length > 0 Then creditMemo.ClassRef.FullName.SetValue(invoice.ClassRef)
        If invoice.RefNumber.ToString.Length > 0 Then creditMemo.RefNumber.SetValue(invoice.RefNumber)
        ' Casting to Object makes IsTaxIncluded and SalesTaxCodeRef late-bound calls. They are
        ' resolved on the COM object at run time rather than checked against ICreditMemoAdd at
        ' compile time, so a member the object lacks would fail only when that line runs.
        If iIncludeVAT Then : CType(creditMemo, Object).IsTaxIncluded.SetValue(True) : End If
        If invoice.SalesTaxRef.ToString.Length > 0 Then CType(creditMemo, Object).SalesTaxCodeRef.FullName.SetValue(invoice.SalesTaxRef)

        Dim avFilteredView = New DataView(addresses)
        ' LIKE with no wildcard matches the whole value, so the view keeps rows whose AddrType is
        ' Shipping, and only the first of them is used. Addr1, City, State and PostalCode are
        ' always copied; Addr2, Addr3 and Country are set only when non-empty.
        avFilteredView.RowFilter = "AddrType like 'Shipping'"
        If avFilteredView.Count > 0 Then
            creditMemo.ShipAddress.Addr1.SetValue(avFilteredView(0).Item("Addr1"))
            creditMemo.ShipAddress.City.SetValue(avFilteredView(0).Item("City"))
            creditMemo.ShipAddress.State.SetValue(avFilteredView(0).Item("State"))
            creditMemo.ShipAddress.PostalCode.SetValue(avFilteredView(0).Item("PostalCode"))
            If avFilteredView(0).Item("Addr2").ToString.Length > 0 Then creditMemo.ShipAddress.Addr2.SetValue(avFilteredView(0).Item("Addr2"))
            If avFilteredView(0).Item("Addr3").ToString.Length > 0 Then creditMemo.ShipAddress.Addr3.SetValue(avFilteredView(0).Item("Addr3"))
            If avFilteredView(0).Item("Country").ToString.Length > 0 Then creditMemo.ShipAddress.Country.SetValue(avFilteredView(0).Item("Country"))
        End If

        ' Setting a new RowFilter on the same view filters the same table again, this time for the
        ' billing address.
        avFilteredView.RowFilter = "AddrType like 'Billing'"
        If avFilteredView.Count > 0 Then
            creditMemo.BillAddress.Addr1.SetValue(avFilteredView(0).Item("Addr1"))
            creditMemo.BillAddress.City.SetValue(avFilteredView(0).Item("City"))
            creditMemo.BillAddress.State.SetValue(avFilteredView(0).Item("State"))
            creditMemo.BillAddress.PostalCode.SetValue(avFilteredView(0).Item("PostalCode"))
            If avFilteredView(0).Item("Addr2").ToString.Length > 0 Then creditMemo.BillAddress.Addr2.SetValue(avFilteredView(0).Item("Addr2"))
            If avFilteredView(0).Item("Addr3").ToString.Length > 0 Then creditMemo.BillAddress.Addr3.SetValue(avFilteredView(0).Item("Addr3"))
            If avFilteredView(0).Item("Country").ToString.Length > 0 Then creditMemo.BillAddress.Country.SetValue(avFilteredView(0).Item("Country"))
        End If
        Dim x As Integer
        Dim creditLineAdd As IORCreditMemoLineAdd
        ' Each item row becomes one credit memo line, in table order. An empty items table gives a
        ' memo with a header and no lines.
        For x = 0 To items.Count - 1
            creditLineAdd = creditMemo.ORCreditMemoLineAddList.Append()
            creditLineAdd.CreditMemoLineAdd.ItemRef.FullName.SetValue(items.Item(x).ItemRef)
            Dim dAmt As Decimal
            ' Amounts are sent as magnitudes: an item amount of -25.50 and one of 25.50 both
            ' become 25.50 on the credit line, so the sign of the input does not change the
            ' credit.
            If items.Item(x).Amount < 0 Then
                dAmt = -(items.Item(x).Amount)
            Else
                dAmt = items.Item(x).Amount
            End If
            creditLineAdd.CreditMemoLineAdd.Amount.SetValue(dAmt)
            ' Blank AccountRef, SalesTaxRef and Desc values are skipped, so QuickBooks uses
            ' whatever the item itself defines for them.
            If Not String.IsNullOrEmpty(items.Item(x).AccountRef) Then
                creditLineAdd.CreditMemoLineAdd.OverrideItemAccountRef.FullName.SetValue(items.Item(x).AccountRef)
            End If
            If Not String.IsNullOrEmpty(items.Item(x).SalesTaxRef) Then
                creditLineAdd.CreditMemoLineAdd.SalesTaxCodeRef.FullName.SetValue(items.Item(x).SalesTaxRef)
            End If
            If Not String.IsNullOrEmpty(items.Item(x).Desc) Then
                creditLineAdd.CreditMemoLineAdd.Desc.SetValue(items.Item(x).Desc)
            End If
            ' Quantity is sent only when it is positive; a zero or negative quantity is left off
            ' the line.
            If items.Item(x).Quantity > 0 Then
                creditLineAdd.CreditMemoLineAdd.Quantity.SetValue(items.Item(x).Quantity)
            End If

        Next
        log.Debug("Exit:" & GetCurrentMethod.Name)
    End Sub
#End Region

    ''' <summary>
    ''' Queries credit memos by customer full name when filter is "Customer" (not "Payee" as in the
    ''' other queries) or by reference number. They are returned as invoice rows with status
    ''' "SUCCESS" and the type "CreditMemo". Nothing is returned when the response list or detail is
    ''' missing, and a nonzero status gives an empty table.
    ''' </summary>
    Overrides Function GetCustomerCredits(ByVal filter As String, ByVal filtervalue As String) As VelvoTix.CommonClasses.CommonTables.InvoiceDataTable
        log.Debug("Enter:" & GetCurrentMethod.Name)
        Try

            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB Bill Retrieval")
            Dim customerCredits As New InvoiceDataTable
            ' create message set request object to hold our request
            Dim requestMsgSet As IMsgSetRequest
            requestMsgSet = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

            ' create a CreditMemoQuery object and populate it's filter data
            Dim ItemCustomerCreditQueryRt As ICreditMemoQuery
            ItemCustomerCreditQueryRt = requestMsgSet.AppendCreditMemoQueryRq()
            If filter.Equals("Customer") Then
                ItemCustomerCreditQueryRt.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(filtervalue)
            ElseIf filter.Equals("RefNumber") Then
                ItemCustomerCreditQueryRt.ORTxnQuery.RefNumberList.Add(filtervalue)
            End If
            log.Debug(requestMsgSet.ToXMLString)
            ' submit request and get response
            Dim responseMsgSet As IMsgSetResponse
            responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
            ' evaluate response if there is one
            If responseMsgSet.ResponseList Is Nothing Then Return Nothing
            log.Debug(responseMsgSet.ToXMLString)
            Dim oResponse As IResponse
            oResponse = responseMsgSet.ResponseList.GetAt(0)

            If oResponse.StatusCode = 0 Then
                Dim QBCustCreditMemoRet As ICreditMemoRetList
                QBCustCreditMemoRet = oResponse.Detail
                If QBCustCreditMemoRet Is Nothing Then Return Nothing
                Dim i As Integer
                If QBCustCreditMemoRet Is Nothing Then Return Nothing
                ' loop thru retrieved credit memos
                For i = 0 To QBCustCreditMemoRet.Count - 1
                    ' add to invoice datatable
                    Dim creditMemoRet As ICreditMemoRet = QBCustCreditMemoRet.GetAt(i)
                    Dim refnum As String
                    Dim creditRemaining As Decimal
                    Dim totalAmount As Decimal
                    Dim rest As Decimal
                    Dim id = creditMemoRet.TxnID.GetValue()

                    Dim arAccount = creditMemoRet.ARAccountRef.FullName.GetValue

                    ' TxnDate is converted to a String implicitly, so its text follows the current
                    ' culture's date format.
                    Dim txnDate As String = creditMemoRet.TxnDate.GetValue
                    Dim po As String
                    If Not creditMemoRet.PONumber Is Nothing Then po = creditMemoRet.PONumber.GetValue Else po = String.Empty
                    Dim customer As String
                    If Not creditMemoRet.CustomerRef Is Nothing Then customer = creditMemoRet.CustomerRef.FullName.GetValue Else customer = String.Empty
                    Dim cls As String
                    If Not creditMemoRet.ClassRef Is Nothing Then cls = creditMemoRet.ClassRef.FullName.GetValue Else cls = String.Empty
                    If Not creditMemoRet.RefNumber Is Nothing Then refnum = creditMemoRet.RefNumber.GetValue Else refnum = String.Empty
                    Dim dueDate As String
                    ' The due date is carried as a string: empty when absent, which later becomes
                    ' Nothing in the row, and otherwise converted back with CDate under the same
                    ' culture.
                    If Not creditMemoRet.DueDate Is Nothing Then
                        dueDate = creditMemoRet.DueDate.GetValue
                    Else
                        dueDate = String.Empty
                    End If
                    Dim memo As String
                    If Not creditMemoRet.ClassRef Is Nothing Then cls = creditMemoRet.ClassRef.FullName.GetValue Else cls = String.Empty
                    If Not creditMemoRet.Memo Is Nothing Then memo = creditMemoRet.Memo.GetValue Else memo = String.Empty
                    Dim shpMeth As String
                    If Not creditMemoRet.ShipMethodRef Is Nothing Then shpMeth = creditMemoRet.ShipMethodRef.FullName.GetValue Else shpMeth = String.Empty
                    ' CreditRemaining and TotalAmount are read without Nothing checks, like TxnID
                    ' and ARAccountRef above.
                    creditRemaining = creditMemoRet.CreditRemaining.GetValue
                    totalAmount = creditMemoRet.TotalAmount.GetValue
                    ' rest is the remaining credit minus the total. For a 100.00 memo with 40.00
                    ' still available, rest is -60.00.
                    rest = creditRemaining - totalAmount
                    ' The customer name fills both the first and the tenth column. Both booleans
                    ' are False, and the last column marks these rows as credit memos so they can
                    ' be told apart from other rows in an InvoiceDataTable.
                    customerCredits.AddInvoiceRow(customer, If(dueDate = "", Nothing, CDate(dueDate)), totalAmount, refnum, po, txnDate, arAccount, id, cls, customer, "SUCCESS", String.Empty, memo, False, False, String.Empty, shpMeth, creditRemaining, rest, String.Empty, "CreditMemo")

                Next
            End If
            log.Debug("Exit:" & GetCurrentMethod.Name)
            Return customerCredits
        Catch ex As Exception
            log.Error("Error get filtered Customer Credits. filter: " & filter & "filtervalue: " & filtervalue, ex)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Bank accounts come from the general account query, limited to the bank account type.
    ''' </summary>
    Overrides Function GetBankAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atBank)

    End Function

    ''' <summary>
    ''' Returns active other-name entries, keyed by name, with a display name from CreateDisplayName
    ''' and the account number, or an empty string when there is none. Unlike the transaction
    ''' queries, this one reads the detail without checking the response status. A missing detail
    ''' gives an empty table, while a missing response list returns Nothing.
    ''' </summary>
    Overrides Function GetOtherNames() As OtherNamesDataTable
        log.Debug("Enter:" & GetCurrentMethod.Name)
        Dim qbOtherNames As OtherNamesDataTable
        Dim AccountNumber As String
        Try
            qbOtherNames = New OtherNamesDataTable
            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB OtherName retrieval")
            Dim vendsMsgSet As IMsgSetRequest
            vendsMsgSet = GetLatestMsgSetRequest()
            vendsMsgSet.Attributes.OnError = ENRqOnError.roeContinue

            Dim vendq As IOtherNameQuery
            vendq = vendsMsgSet.AppendOtherNameQueryRq()
            ' Only active entries are requested, so inactive other names never reach the table.
            vendq.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)
            ' When QBXMLVersion is at least "4", the response is limited to ListID, Name and
            ' AccountNumber, which covers the Name and AccountNumber fields read below.
            If QBXMLVersion >= "4" Then
                vendq.IncludeRetElementList.Add("ListID")
                vendq.IncludeRetElementList.Add("Name")
                vendq.IncludeRetElementList.Add("AccountNumber")
            End If
            log.Debug(vendsMsgSet.ToXMLString)
            Dim QBResponseList As IMsgSetResponse
            QBResponseList = QBSessionMgr.DoRequests(vendsMsgSet)
            ' On this early return the exit debug line at the end of the method is not written.
            If QBResponseList.ResponseList Is Nothing Then Return Nothing
            log.Debug(QBResponseList.ToXMLString)
            Dim qbResponse As IResponse

            qbResponse = QBResponseList.ResponseList.GetAt(0)
            qbResponse = QBResponseList.ResponseList.GetAt(0)

            Dim QBOtherNameRetList As IOtherNameRetList = qbResponse.Detail

            ' loop thru the returned OtherNames
            If Not QBOtherNameRetList Is Nothing Then
                Dim o As Integer
                For o = 0 To QBOtherNameRetList.Count - 1
                    Dim qbOtherName As IOtherNameRet = QBOtherNameRetList.GetAt(o)

                    ' AccountNumber is optional and is Nothing when the entry has none, so it
                    ' becomes an empty string here.
                    If qbOtherName.AccountNumber Is Nothing Then
                        AccountNumber = ""
                    Else
                        AccountNumber = qbOtherName.AccountNumber.GetValue
                    End If
                    ' The name fills the first and last columns and is passed to CreateDisplayName
                    ' together with 0 and "Other Name". The fourth column is always 0.
                    qbOtherNames.AddOtherNamesRow(qbOtherName.Name.GetValue, AcctingBaseClass.AcctSoftBaseClass.CreateDisplayName(qbOtherName.Name.GetValue, 0, "Other Name"), AccountNumber, 0, qbOtherName.Name.GetValue)
                Next
            End If
        Catch ex As Exception
            log.Error("Error getting other names.", ex)
            Throw ex
        End Try
        log.Debug("Exit:" & GetCurrentMethod.Name)
        Return qbOtherNames
    End Function

End Class
