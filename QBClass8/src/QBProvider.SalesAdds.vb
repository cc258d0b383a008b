' Moves sales data between the program's common tables and QuickBooks through QBFC message sets.
' GetInvoices sends one invoice query for unpaid invoices and copies each returned invoice into a
' new InvoiceDataTable. AddInvoice, AddSalesReceipt and AddCustomerCredit all follow the same
' path. Each checks for a session and takes a request set from GetLatestMsgSetRequest, then has a
' private Build*AddRq method append one Add request built from the row, its addresses and its item
' lines. It then sends the set with QBSessionMgr.DoRequests and writes the outcome from the first
' response back onto the row it was given ByRef. Exceptions are logged and thrown again to the
' caller.
Imports AcctingBaseClass
Imports VelvoTix.CommonClasses

Partial Public Class QBProvider
    Inherits AcctSoftBaseClass


    ''' <summary>
    ''' Builds a query for unpaid invoices and turns each returned invoice into one row of a new
    ''' table. When iCustomer is Nothing or empty, no entity filter is set, so unpaid invoices for
    ''' every customer come back. When QuickBooks returns no response list or no invoice list, the
    ''' result is an empty table rather than Nothing.
    ''' </summary>
    Public Overrides Function GetInvoices(ByVal iCustomer As String) As CommonTables.InvoiceDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim customerOpenInvoicesTable As CommonTables.InvoiceDataTable
        Dim invoiceRet As QBFC8Lib.IInvoiceRet
        Dim invoiceRetList As QBFC8Lib.IInvoiceRetList
        Dim InvoiceQr As QBFC8Lib.IInvoiceQuery
        Dim index As Integer

        Dim qbRequestSet As QBFC8Lib.IMsgSetRequest
        Try
            customerOpenInvoicesTable = New CommonTables.InvoiceDataTable
            Dim qbResultSet As QBFC8Lib.IMsgSetResponse
            Dim memo As String
            Dim originalAmount As Decimal
            Dim className As String
            Dim amountPaid As Decimal
            Dim arAccount As String
            Dim dueAmount As Decimal
            Dim dueDate As String
            Dim refNumber As String
            Dim poNumber As String
            Dim txnDate As String
            Dim qbInvoiceCustomer As String
            Dim txnID As String
            Dim shipMethod As String

            If QBSessionMgr Is Nothing Then Throw New System.Exception("Connection to QB required for QB Bill Retrieval")
            ' The request set has to come from GetLatestMsgSetRequest on the same session that
            ' DoRequests later uses. OnError is then set to continue, so a failing request is
            ' reported in its response status instead of halting the set.
            qbRequestSet = GetLatestMsgSetRequest()
            qbRequestSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue
            InvoiceQr = qbRequestSet.AppendInvoiceQueryRq
            ' FullNameWithChildren matches the named customer and any jobs or sub-customers
            ' beneath it in the QuickBooks hierarchy, not only the exact name.
            If Not String.IsNullOrEmpty(iCustomer) Then InvoiceQr.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameWithChildren.SetValue(iCustomer)
            ' Only invoices that still carry an open balance are returned, so every row built
            ' below is an outstanding invoice.
            InvoiceQr.ORInvoiceQuery.InvoiceFilter.PaidStatus.SetValue(QBFC8Lib.ENPaidStatus.psNotPaidOnly)

            log.Debug(qbRequestSet.ToXMLString)
            qbResultSet = QBSessionMgr.DoRequests(qbRequestSet)

            If qbResultSet.ResponseList Is Nothing Then Return customerOpenInvoicesTable
            log.Debug(qbResultSet.ToXMLString)

            ' The set holds only the invoice query, so the response at index 0 is its answer.
            Dim response As QBFC8Lib.IResponse = qbResultSet.ResponseList.GetAt(0)

            ' Detail is read as an invoice list. When no invoices match, there is no list, and the
            ' empty table goes back to the caller.
            invoiceRetList = response.Detail
            If invoiceRetList Is Nothing Then Return customerOpenInvoicesTable

            For index = 0 To invoiceRetList.Count - 1
                invoiceRet = invoiceRetList.GetAt(index)
                ' TxnID, ARAccountRef and TxnDate are read directly. The optional elements that
                ' follow are checked, because QBFC gives Nothing for an element that is absent
                ' from the response, and each absent one becomes an empty string.
                txnID = invoiceRet.TxnID.GetValue
                arAccount = invoiceRet.ARAccountRef.FullName.GetValue
                txnDate = invoiceRet.TxnDate.GetValue
                If invoiceRet.PONumber IsNot Nothing Then
                    poNumber = invoiceRet.PONumber.GetValue
                Else
                    poNumber = ""
                End If
                If invoiceRet.CustomerRef IsNot Nothing Then
                    qbInvoiceCustomer = invoiceRet.CustomerRef.FullName.GetValue
                Else
                    qbInvoiceCustomer = ""
                End If
                If invoiceRet.ClassRef IsNot Nothing Then
                    className = invoiceRet.ClassRef.FullName.GetValue
                Else
                    className = ""
                End If
                If invoiceRet.RefNumber IsNot Nothing Then
                    refNumber = invoiceRet.RefNumber.GetValue
                Else
                    refNumber = ""
                End If
                ' The due date is held as text here and only turned into a Date by CDate when the
                ' row is added.
                If invoiceRet.DueDate IsNot Nothing Then
                    dueDate = invoiceRet.DueDate.GetValue
                Else
                    dueDate = ""
                End If
                If invoiceRet.ClassRef IsNot Nothing Then
                    className = invoiceRet.ClassRef.FullName.GetValue
                Else
                    className = ""
                End If
                ' dueAmount takes BalanceRemaining and amountPaid takes AppliedAmount. Both are
                ' passed to the row unchanged.
                dueAmount = invoiceRet.BalanceRemaining.GetValue
                amountPaid = invoiceRet.AppliedAmount.GetValue
                ' QuickBooks gives the applied amount as a negative figure, so BalanceRemaining 60
                ' and AppliedAmount -40 give an originalAmount of 100.
                originalAmount = dueAmount - amountPaid
                If invoiceRet.Memo IsNot Nothing Then
                    memo = invoiceRet.Memo.GetValue
                Else
                    memo = ""
                End If
                If invoiceRet.ShipMethodRef IsNot Nothing Then
                    shipMethod = invoiceRet.ShipMethodRef.FullName.GetValue
                Else
                    shipMethod = ""
                End If
                ' The arguments are positional and must follow the column order of
                ' InvoiceDataTable. The QuickBooks customer name fills two columns, status is
                ' "SUCCESS", both flags are False, and the type is the Invoice enum name. TxnDate
                ' goes in as the string read above.
                customerOpenInvoicesTable.AddInvoiceRow(qbInvoiceCustomer, CDate(dueDate), amountPaid, refNumber, poNumber, txnDate, arAccount, txnID, className, qbInvoiceCustomer, "SUCCESS", "", memo, False, False, "", shipMethod, dueAmount, originalAmount, "", InvoiceTypes.Invoice.ToString)
            Next
            Return customerOpenInvoicesTable

        Catch ex As Exception
            ' The log entry includes the customer filter, which helps tell a per-customer failure
            ' from a failure of the all-customer query.
            log.Error("Error getting invoices for customer: " & iCustomer, ex)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Sends one InvoiceAdd request and records the result on the row passed ByRef. On success
    ''' Status becomes "Imported", StatusMsg is cleared and TxnID holds the ID QuickBooks gave the
    ''' new invoice. On failure Status becomes "Error" and StatusMsg carries the message. includevat
    ''' is passed on to decide whether lines are marked tax-inclusive.
    ''' </summary>
    Public Overrides Sub AddInvoice(ByRef invoice As CommonTables.InvoiceRow, ByVal addresses As CommonTables.AddressDataTable, ByVal items As CommonTables.ItemLineDataTable, ByVal includevat As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            ' A missing session raises ConnectionFailure, which lets callers tell a lost
            ' connection apart from a rejected invoice.
            If QBSessionMgr Is Nothing Then Throw New AcctSoftCommon.ConnectionFailure

            Dim requestMsgSet As QBFC8Lib.IMsgSetRequest = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue

            ' The builder appends exactly one InvoiceAdd request to this set, so the response read
            ' at index 0 below belongs to it.
            BuildInvoiceAddRq(requestMsgSet, invoice, addresses, items, includevat)
            log.Debug(requestMsgSet.ToXMLString)

            Dim responseMsgSet As QBFC8Lib.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
            If responseMsgSet Is Nothing Then
                invoice.Status = "Error"
                invoice.StatusMsg = "QuickBooks failed to return a response."
            End If
            log.Debug(responseMsgSet.ToXMLString)
            Dim responseList As QBFC8Lib.IResponseList = responseMsgSet.ResponseList
            If responseList Is Nothing Then
                invoice.Status = "Error"
                invoice.StatusMsg = "QuickBooks failed to return a response."
            Else
                ' Any non-zero status code marks the row as Error with QuickBooks' own message,
                ' including codes QuickBooks treats as warnings rather than failures.
                If responseList.GetAt(0).StatusCode <> 0 Then
                    invoice.Status = "Error"
                    invoice.StatusMsg = responseList.GetAt(0).StatusMessage
                Else
                    invoice.Status = "Imported"
                    Dim rsType As QBFC8Lib.ENResponseType = responseList.GetAt(0).Type.GetValue()
                    ' On success, Detail holds the added invoice. Its TxnID is copied onto the row
                    ' so the caller keeps QuickBooks' identifier for the transaction it just
                    ' created.
                    Dim returnedAdd As QBFC8Lib.IInvoiceRet = responseList.GetAt(0).Detail
                    invoice.TxnID = returnedAdd.TxnID.GetValue
                    invoice.StatusMsg = ""
                End If
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Works like AddInvoice but sends a SalesReceiptAdd request and reads the result back as a
    ''' sales receipt. It uses the same InvoiceRow, address and item tables, and the same Status,
    ''' StatusMsg and TxnID outcome on the row.
    ''' </summary>
    Public Overrides Sub AddSalesReceipt(ByRef salesReceipt As CommonTables.InvoiceRow, ByVal addresses As CommonTables.AddressDataTable, ByVal items As CommonTables.ItemLineDataTable, ByVal includevat As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If QBSessionMgr Is Nothing Then Throw New AcctSoftCommon.ConnectionFailure

            Dim requestMsgSet As QBFC8Lib.IMsgSetRequest = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue

            ' The builder appends one SalesReceiptAdd request, so the response at index 0 is its
            ' result.
            BuildSalesReceiptAddRq(requestMsgSet, salesReceipt, addresses, items, includevat)
            log.Debug(requestMsgSet.ToXMLString)

            Dim responseMsgSet As QBFC8Lib.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
            If responseMsgSet Is Nothing Then
                salesReceipt.Status = "Error"
                salesReceipt.StatusMsg = "QuickBooks failed to return a response."
            End If
            log.Debug(responseMsgSet.ToXMLString)
            Dim responseList As QBFC8Lib.IResponseList = responseMsgSet.ResponseList
            If responseList Is Nothing Then
                salesReceipt.Status = "Error"
                salesReceipt.StatusMsg = "QuickBooks failed to return a response."
            Else
                ' As with invoices, any non-zero status code counts as an error and its message is
                ' stored on the row.
                If responseList.GetAt(0).StatusCode <> 0 Then
                    salesReceipt.Status = "Error"
                    salesReceipt.StatusMsg = responseList.GetAt(0).StatusMessage
                Else
                    salesReceipt.Status = "Imported"
                    Dim rsType As QBFC8Lib.ENResponseType = responseList.GetAt(0).Type.GetValue()
                    ' Detail is read as a sales receipt here, matching the request type appended
                    ' above.
                    Dim returnedAdd As QBFC8Lib.ISalesReceiptRet = responseList.GetAt(0).Detail
                    salesReceipt.TxnID = returnedAdd.TxnID.GetValue
                    salesReceipt.StatusMsg = ""
                End If
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies an invoice row, its addresses and its item lines into a new InvoiceAdd request
    ''' appended to the set. If the set is Nothing, nothing is appended. Optional text fields are
    ''' left out of the request when empty.
    ''' </summary>
    Private Sub BuildInvoiceAddRq(ByRef requestMsgSet As QBFC8Lib.IMsgSetRequest, ByRef invoice As CommonTables.InvoiceRow, ByVal addresses As CommonTables.AddressDataTable, ByVal items As CommonTables.ItemLineDataTable, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        If requestMsgSet Is Nothing Then
            Exit Sub
        End If

        Dim invoiceAdd As QBFC8Lib.IInvoiceAdd = requestMsgSet.AppendInvoiceAddRq()
        ' The customer reference is always sent, because an invoice cannot be added without one.
        invoiceAdd.CustomerRef.FullName.SetValue(invoice.CustomerRef)
        If invoice.ARAccount.ToString.Length > 0 Then invoiceAdd.ARAccountRef.FullName.SetValue(invoice.ARAccount)
        ' The typed DueDate accessor throws when the column holds DBNull, so IsNull is checked
        ' first. A null due date is simply not sent.
        If Not invoice.IsNull("DueDate") Then
            invoiceAdd.DueDate.SetValue(invoice.DueDate)
        End If
        If Not invoice.IsNull("TxnDate") Then
            ' The row keeps TxnDate as text, and CDate parses it with the current culture before
            ' it is set.
            invoiceAdd.TxnDate.SetValue(CDate(invoice.TxnDate))
        End If
        If invoice.Memo.ToString.Length > 0 Then invoiceAdd.Memo.SetValue(invoice.Memo)
        If invoice.PONumber.ToString.Length > 0 Then invoiceAdd.PONumber.SetValue(invoice.PONumber)
        If invoice.ClassRef.ToString.Length > 0 Then invoiceAdd.ClassRef.FullName.SetValue(invoice.ClassRef)
        If invoice.RefNumber.ToString.Length > 0 Then invoiceAdd.RefNumber.SetValue(invoice.RefNumber)
        If invoice.ShipMethod.ToString.Length > 0 Then invoiceAdd.ShipMethodRef.FullName.SetValue(invoice.ShipMethod)
        ' IsTaxIncluded is only ever set to True. When the flag is False the element is left out
        ' rather than sent as False.
        If iIncludeVAT Then invoiceAdd.IsTaxIncluded.SetValue(True)
        ' At invoice level the row's SalesTaxRef is sent as a sales tax code name.
        If invoice.SalesTaxRef.ToString.Length > 0 Then invoiceAdd.SalesTaxCodeRef.FullName.SetValue(invoice.SalesTaxRef)

        If addresses IsNot Nothing Then
            'ship address
            Dim addressRows As New DataView(addresses)
            ' LIKE without wildcards works as an equality match, so only rows whose AddrType is
            ' Shipping pass. If several rows match, only the first is used.
            addressRows.RowFilter = "AddrType like 'Shipping'"
            If addressRows.Count > 0 Then
                ' Addr1, City, State and PostalCode are always sent, as empty strings when blank.
                ' Addr2, Addr3 and Country are only sent when they have text.
                invoiceAdd.ShipAddress.Addr1.SetValue(addressRows(0).Item("Addr1").ToString)
                invoiceAdd.ShipAddress.City.SetValue(addressRows(0).Item("City").ToString)
                invoiceAdd.ShipAddress.State.SetValue(addressRows(0).Item("State").ToString)
                invoiceAdd.ShipAddress.PostalCode.SetValue(addressRows(0).Item("PostalCode").ToString)
                If addressRows(0).Item("Addr2").ToString.Length > 0 Then invoiceAdd.ShipAddress.Addr2.SetValue(addressRows(0).Item("Addr2").ToString)
                If addressRows(0).Item("Addr3").ToString.Length > 0 Then invoiceAdd.ShipAddress.Addr3.SetValue(addressRows(0).Item("Addr3").ToString)
                If addressRows(0).Item("Country").ToString.Length > 0 Then invoiceAdd.ShipAddress.Country.SetValue(addressRows(0).Item("Country"))
            End If
            'bill address
            addressRows.RowFilter = "AddrType like 'Billing'"
            If addressRows.Count > 0 Then
                invoiceAdd.BillAddress.Addr1.SetValue(addressRows(0).Item("Addr1").ToString)
                invoiceAdd.BillAddress.City.SetValue(addressRows(0).Item("City").ToString)
                invoiceAdd.BillAddress.State.SetValue(addressRows(0).Item("State").ToString)
                invoiceAdd.BillAddress.PostalCode.SetValue(addressRows(0).Item("PostalCode").ToString)
                If addressRows(0).Item("Addr2").ToString.Length > 0 Then invoiceAdd.BillAddress.Addr2.SetValue(addressRows(0).Item("Addr2").ToString)
                If addressRows(0).Item("Addr3").ToString.Length > 0 Then invoiceAdd.BillAddress.Addr3.SetValue(addressRows(0).Item("Addr3").ToString)
                If addressRows(0).Item("Country").ToString.Length > 0 Then invoiceAdd.BillAddress.Country.SetValue(addressRows(0).Item("Country").ToString)
            End If
        End If

        Dim invoicelineAdd As QBFC8Lib.IORInvoiceLineAdd
        Dim index As Integer
        ' Adds one invoice line per item row, in table order. The item reference and amount are
        ' always sent.
        For index = 0 To items.Count - 1
            invoicelineAdd = invoiceAdd.ORInvoiceLineAddList.Append
            invoicelineAdd.InvoiceLineAdd.ItemRef.FullName.SetValue(items(index).ItemRef)
            invoicelineAdd.InvoiceLineAdd.Amount.SetValue(items(index).Amount)
            ' A non-empty AccountRef replaces the item's default account for this line only.
            If Not String.IsNullOrEmpty(items(index).AccountRef) Then invoicelineAdd.InvoiceLineAdd.OverrideItemAccountRef.FullName.SetValue(items(index).AccountRef)
            If Not String.IsNullOrEmpty(items(index).SalesTaxRef) Then invoicelineAdd.InvoiceLineAdd.SalesTaxCodeRef.FullName.SetValue(items(index).SalesTaxRef)
            If Not String.IsNullOrEmpty(items(index).Desc) Then invoicelineAdd.InvoiceLineAdd.Desc.SetValue(items(index).Desc)
            ' A quantity of zero or less leaves the element unset, so QuickBooks works from the
            ' amount alone. For example, an item with Quantity 0 and Amount 50 sends just the 50.
            If items(index).Quantity > 0 Then invoicelineAdd.InvoiceLineAdd.Quantity.SetValue(items(index).Quantity)
        Next

        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub
    ''' <summary>
    ''' Builds a SalesReceiptAdd in the same way as the invoice builder, with these differences. The
    ''' row's ARAccount is used as the deposit account. No PO number is sent. SalesTaxRef names the
    ''' account of a sales tax line instead of a tax code. A payment method is added when one is
    ''' present.
    ''' </summary>
    Private Sub BuildSalesReceiptAddRq(ByRef requestMsgSet As QBFC8Lib.IMsgSetRequest, ByRef salesReceipt As CommonTables.InvoiceRow, ByVal addresses As CommonTables.AddressDataTable, ByVal items As CommonTables.ItemLineDataTable, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        If requestMsgSet Is Nothing Then Exit Sub

        Dim srAdd As QBFC8Lib.ISalesReceiptAdd = requestMsgSet.AppendSalesReceiptAddRq()
        srAdd.CustomerRef.FullName.SetValue(salesReceipt.CustomerRef)
        ' A sales receipt is paid at the time of sale, so the account column is sent as
        ' DepositToAccountRef rather than a receivables account.
        If salesReceipt.ARAccount.ToString.Length > 0 Then srAdd.DepositToAccountRef.FullName.SetValue(salesReceipt.ARAccount)
        If Not salesReceipt.IsNull("DueDate") Then
            srAdd.DueDate.SetValue(salesReceipt.DueDate)
        End If
        If Not salesReceipt.IsNull("TxnDate") Then
            srAdd.TxnDate.SetValue(CDate(salesReceipt.TxnDate))
        End If
        If salesReceipt.Memo.ToString.Length > 0 Then srAdd.Memo.SetValue(salesReceipt.Memo)
        If salesReceipt.ClassRef.ToString.Length > 0 Then srAdd.ClassRef.FullName.SetValue(salesReceipt.ClassRef)
        If salesReceipt.RefNumber.ToString.Length > 0 Then srAdd.RefNumber.SetValue(salesReceipt.RefNumber)
        If salesReceipt.ShipMethod.ToString.Length > 0 Then srAdd.ShipMethodRef.FullName.SetValue(salesReceipt.ShipMethod)
        If iIncludeVAT Then srAdd.IsTaxIncluded.SetValue(True)
        ' Here SalesTaxRef goes into a SalesTaxLineAdd as an account name, unlike the invoice and
        ' credit memo builders, which send it as a tax code.
        If salesReceipt.SalesTaxRef.ToString.Length > 0 Then srAdd.SalesTaxLineAdd.AccountRef.FullName.SetValue(salesReceipt.SalesTaxRef)
        ' PaymentMethod is checked with IsNullOrEmpty instead of ToString.Length, so Nothing and
        ' an empty string are both skipped.
        If Not String.IsNullOrEmpty(salesReceipt.PaymentMethod) Then srAdd.PaymentMethodRef.FullName.SetValue(salesReceipt.PaymentMethod)

        If addresses IsNot Nothing Then
            'ship address
            Dim addressRows As New DataView(addresses)
            ' The same Shipping and then Billing address lookup as the invoice builder: only the
            ' first matching row of each type is used.
            addressRows.RowFilter = "AddrType like 'Shipping'"
            If addressRows.Count > 0 Then
                srAdd.ShipAddress.Addr1.SetValue(addressRows(0).Item("Addr1").ToString)
                srAdd.ShipAddress.City.SetValue(addressRows(0).Item("City").ToString)
                srAdd.ShipAddress.State.SetValue(addressRows(0).Item("State").ToString)
                srAdd.ShipAddress.PostalCode.SetValue(addressRows(0).Item("PostalCode").ToString)
                If addressRows(0).Item("Addr2").ToString.Length > 0 Then srAdd.ShipAddress.Addr2.SetValue(addressRows(0).Item("Addr2").ToString)
                If addressRows(0).Item("Addr3").ToString.Length > 0 Then srAdd.ShipAddress.Addr3.SetValue(addressRows(0).Item("Addr3").ToString)
                If addressRows(0).Item("Country").ToString.Length > 0 Then srAdd.ShipAddress.Country.SetValue(addressRows(0).Item("Country"))
            End If
            'bill address
            addressRows.RowFilter = "AddrType like 'Billing'"
            If addressRows.Count > 0 Then
                srAdd.BillAddress.Addr1.SetValue(addressRows(0).Item("Addr1").ToString)
                srAdd.BillAddress.City.SetValue(addressRows(0).Item("City").ToString)
                srAdd.BillAddress.State.SetValue(addressRows(0).Item("State").ToString)
                srAdd.BillAddress.PostalCode.SetValue(addressRows(0).Item("PostalCode").ToString)
                If addressRows(0).Item("Addr2").ToString.Length > 0 Then srAdd.BillAddress.Addr2.SetValue(addressRows(0).Item("Addr2").ToString)
                If addressRows(0).Item("Addr3").ToString.Length > 0 Then srAdd.BillAddress.Addr3.SetValue(addressRows(0).Item("Addr3").ToString)
                If addressRows(0).Item("Country").ToString.Length > 0 Then srAdd.BillAddress.Country.SetValue(addressRows(0).Item("Country").ToString)
            End If
        End If

        Dim srlineAdd As QBFC8Lib.IORSalesReceiptLineAdd
        Dim index As Integer
        ' Sales receipt lines follow the invoice line rules: item and amount always sent, and
        ' account, tax code, description and a positive quantity only when present.
        For index = 0 To items.Count - 1
            srlineAdd = srAdd.ORSalesReceiptLineAddList.Append
            srlineAdd.SalesReceiptLineAdd.ItemRef.FullName.SetValue(items(index).ItemRef)
            srlineAdd.SalesReceiptLineAdd.Amount.SetValue(items(index).Amount)
            If Not String.IsNullOrEmpty(items(index).AccountRef) Then srlineAdd.SalesReceiptLineAdd.OverrideItemAccountRef.FullName.SetValue(items(index).AccountRef)
            If Not String.IsNullOrEmpty(items(index).SalesTaxRef) Then srlineAdd.SalesReceiptLineAdd.SalesTaxCodeRef.FullName.SetValue(items(index).SalesTaxRef)
            If Not String.IsNullOrEmpty(items(index).Desc) Then srlineAdd.SalesReceiptLineAdd.Desc.SetValue(items(index).Desc)
            If items(index).Quantity > 0 Then srlineAdd.SalesReceiptLineAdd.Quantity.SetValue(items(index).Quantity)
        Next

        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub


    ''' <summary>
    ''' Sends one CreditMemoAdd request for the credit row and its item lines. No addresses are
    ''' passed and tax-inclusive is never set. On success only Status and StatusMsg are updated;
    ''' TxnID is not copied back onto the row.
    ''' </summary>
    Public Overrides Sub AddCustomerCredit(ByRef credit As CommonTables.InvoiceRow, ByVal items As CommonTables.ItemLineDataTable)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

        Try
            If QBSessionMgr Is Nothing Then Throw New AcctSoftCommon.ConnectionFailure

            Dim requestMsgSet As QBFC8Lib.IMsgSetRequest = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue

            ' Nothing is passed for addresses and False for the tax-inclusive flag, so the credit
            ' carries only header fields and item lines.
            BuildCustCreditAddRq(requestMsgSet, credit, Nothing, items, False)

            log.Debug(requestMsgSet.ToXMLString)

            Dim responseMsgSet As QBFC8Lib.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
            If responseMsgSet Is Nothing Then
                credit.Status = "Error"
                credit.StatusMsg = "QuickBooks failed to return a response."
            End If
            log.Debug(responseMsgSet.ToXMLString)
            Dim responseList As QBFC8Lib.IResponseList = responseMsgSet.ResponseList
            If responseList Is Nothing Then
                credit.Status = "Error"
                credit.StatusMsg = "QuickBooks failed to return a response."
            End If
            ' As with the other adds, any non-zero status code on the first response marks the
            ' credit as Error with QuickBooks' message.
            If responseList.GetAt(0).StatusCode <> 0 Then
                credit.Status = "Error"
                credit.StatusMsg = responseList.GetAt(0).StatusMessage
            Else
                credit.Status = "Imported"
                credit.StatusMsg = ""
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Fills a CreditMemoAdd from the row. TxnDate is tested by the length of its text rather than
    ''' by IsNull, and no due date, ship method or payment method is sent. Line amounts are forced
    ''' to be positive before they are sent.
    ''' </summary>
    Private Sub BuildCustCreditAddRq(ByRef requestMsgSet As QBFC8Lib.IMsgSetRequest, ByRef invoice As CommonTables.InvoiceRow, ByVal addresses As CommonTables.AddressDataTable, ByVal items As CommonTables.ItemLineDataTable, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        If requestMsgSet Is Nothing Then Exit Sub

        Dim addressRows As DataView
        Dim cmAdd As QBFC8Lib.ICreditMemoAdd = requestMsgSet.AppendCreditMemoAddRq()
        cmAdd.CustomerRef.FullName.SetValue(invoice.CustomerRef)
        If invoice.ARAccount.ToString.Length > 0 Then cmAdd.ARAccountRef.FullName.SetValue(invoice.ARAccount)
        ' The text of TxnDate is checked for length, then CDate converts it into the Date QBFC
        ' expects.
        If invoice.TxnDate.ToString.Length > 0 Then cmAdd.TxnDate.SetValue(CDate(invoice.TxnDate))
        If invoice.Memo.ToString.Length > 0 Then cmAdd.Memo.SetValue(invoice.Memo)
        If invoice.PONumber.ToString.Length > 0 Then cmAdd.PONumber.SetValue(invoice.PONumber)
        If invoice.ClassRef.ToString.Length > 0 Then cmAdd.ClassRef.FullName.SetValue(invoice.ClassRef)
        If invoice.RefNumber.ToString.Length > 0 Then cmAdd.RefNumber.SetValue(invoice.RefNumber)
        If iIncludeVAT Then cmAdd.IsTaxIncluded.SetValue(True)
        If invoice.SalesTaxRef.ToString.Length > 0 Then cmAdd.SalesTaxCodeRef.FullName.SetValue(invoice.SalesTaxRef)

        'ship address
        addressRows = New DataView(addresses)
        ' Only the first Shipping row, and below only the first Billing row, is copied into the
        ' memo's addresses.
        addressRows.RowFilter = "AddrType like 'Shipping'"
        If addressRows.Count > 0 Then
            cmAdd.ShipAddress.Addr1.SetValue(addressRows(0).Item("Addr1").ToString)
            cmAdd.ShipAddress.City.SetValue(addressRows(0).Item("City").ToString)
            cmAdd.ShipAddress.State.SetValue(addressRows(0).Item("State").ToString)
            cmAdd.ShipAddress.PostalCode.SetValue(addressRows(0).Item("PostalCode").ToString)
            If addressRows(0).Item("Addr2").ToString.Length > 0 Then cmAdd.ShipAddress.Addr2.SetValue(addressRows(0).Item("Addr2").ToString)
            If addressRows(0).Item("Addr3").ToString.Length > 0 Then cmAdd.ShipAddress.Addr3.SetValue(addressRows(0).Item("Addr3").ToString)
            If addressRows(0).Item("Country").ToString.Length > 0 Then cmAdd.ShipAddress.Country.SetValue(addressRows(0).Item("Country").ToString)
        End If
        'bill address
        addressRows.RowFilter = "AddrType like 'Billing'"
        If addressRows.Count > 0 Then
            cmAdd.BillAddress.Addr1.SetValue(addressRows(0).Item("Addr1").ToString)
            cmAdd.BillAddress.City.SetValue(addressRows(0).Item("City").ToString)
            cmAdd.BillAddress.State.SetValue(addressRows(0).Item("State").ToString)
            cmAdd.BillAddress.PostalCode.SetValue(addressRows(0).Item("PostalCode").ToString)
            If addressRows(0).Item("Addr2").ToString.Length > 0 Then cmAdd.BillAddress.Addr2.SetValue(addressRows(0).Item("Addr2").ToString)
            If addressRows(0).Item("Addr3").ToString.Length > 0 Then cmAdd.BillAddress.Addr3.SetValue(addressRows(0).Item("Addr3").ToString)
            If addressRows(0).Item("Country").ToString.Length > 0 Then cmAdd.BillAddress.Country.SetValue(addressRows(0).Item("Country").ToString)
        End If

        Dim cmlineAdd As QBFC8Lib.IORCreditMemoLineAdd
        Dim index As Integer
        Dim cmamount As Decimal
        ' Adds one credit memo line per item row, in table order, with the same optional-field
        ' rules as the invoice lines.
        For index = 0 To items.Count - 1
            cmlineAdd = cmAdd.ORCreditMemoLineAddList.Append
            cmlineAdd.CreditMemoLineAdd.ItemRef.FullName.SetValue(items(index).ItemRef)
            ' The sign of the amount is dropped, so an item recorded as -25.00 and one recorded as
            ' 25.00 both send 25.00 on the credit memo line.
            If items(index).Amount < 0 Then
                cmamount = -items(index).Amount
            Else
                cmamount = items(index).Amount
            End If
            cmlineAdd.CreditMemoLineAdd.Amount.SetValue(cmamount)
            If Not String.IsNullOrEmpty(items(index).AccountRef) Then cmlineAdd.CreditMemoLineAdd.OverrideItemAccountRef.FullName.SetValue(items(index).AccountRef)
            If Not String.IsNullOrEmpty(items(index).SalesTaxRef) Then cmlineAdd.CreditMemoLineAdd.SalesTaxCodeRef.FullName.SetValue(items(index).SalesTaxRef)
            If Not String.IsNullOrEmpty(items(index).Desc) Then cmlineAdd.CreditMemoLineAdd.Desc.SetValue(items(index).Desc)
            If items(index).Quantity > 0 Then cmlineAdd.CreditMemoLineAdd.Quantity.SetValue(items(index).Quantity)
        Next

        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub
    ''' <summary>
    ''' Returns what GetAccts gives for the bank account type, so this call only ever asks for bank
    ''' accounts.
    ''' </summary>
    Public Overrides Function GetBankAccts() As CommonTables.AccountsDataTable
        Return GetAccts(QBFC8Lib.ENAccountType.atBank)
    End Function
End Class
