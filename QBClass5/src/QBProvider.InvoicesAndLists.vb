' Moves data between the program's common DataTables and QBFC request and response objects for
' invoices, items, vendors and classes. Each query method gets a message set from
' GetLatestMsgSetRequest, sets it to stop on error, appends one query, sends it through the shared
' QBSessionMgr session, reads the first response, and copies each returned record into a typed
' DataTable row. BuildInvoiceAddRq works the other way: it appends an invoice-add request, with
' addresses and line items, to a message set the caller supplies and must send afterwards.
' QBFCLatestVersion picks the highest qbXML version the session reports, and ParseItemResponse
' turns an item query response into indented display rows.
Imports log4net
Imports AcctingBaseClass
Imports Interop
Imports VelvoTix

Partial Public Class QBProvider
    Inherits AcctSoftBaseClass

    ''' <summary>
    ''' Builds a provider specific Add Invoice Request
    ''' </summary>
    Private Sub BuildInvoiceAddRq(ByRef requestMsgSet As QBFC5.IMsgSetRequest, ByRef invoice As CommonClasses.CommonTables.InvoiceRow, ByVal addresses As CommonClasses.CommonTables.AddressDataTable, _
                        ByVal items As CommonClasses.CommonTables.ItemLineDataTable, ByVal iIncludeVAT As Boolean)
        ' Fills one invoice-add request from the invoice row, its address table and its item
        ' lines. Nothing is sent here. The request is only appended to requestMsgSet, so a caller
        ' can build several invoices into one set and send them together with
        ' QBSessionMgr.DoRequests.
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        ' A missing message set makes the method return quietly, and no request is added.
        If requestMsgSet Is Nothing Then Exit Sub
        Dim InvoiceAddRq As QBFC5.IInvoiceAdd
        ' Each call appends a new, separate invoice-add request to the set. Calling it twice for
        ' the same invoice would create two invoices when the set is sent.
        InvoiceAddRq = requestMsgSet.AppendInvoiceAddRq
        Dim orInvoiceLineAdd As QBFC5.IORInvoiceLineAdd
        Dim lIndex As Integer
        Dim dv As DataView

        ' The customer is always written, with no emptiness check. The optional header fields
        ' below are written only when their text is non-empty, so a blank column leaves that
        ' element out of the request instead of sending an empty value.
        InvoiceAddRq.CustomerRef.FullName.SetValue(invoice.Customer)
        If invoice.ARAccount.ToString.Length > 0 Then
            InvoiceAddRq.ARAccountRef.FullName.SetValue(invoice.ARAccount)
        End If

        If invoice.DueDate.ToString.Length > 0 Then
            InvoiceAddRq.DueDate.SetValue(invoice.DueDate)
        End If

        If invoice.TxnDate.ToString.Length > 0 Then
            InvoiceAddRq.TxnDate.SetValue(invoice.TxnDate)
        End If

        If invoice.Memo.ToString.Length > 0 Then
            InvoiceAddRq.Memo.SetValue(invoice.Memo)
        End If
        If invoice.PONumber.ToString.Length > 0 Then
            InvoiceAddRq.PONumber.SetValue(invoice.PONumber)
        End If

        If invoice.ClassRef.ToString.Length > 0 Then
            InvoiceAddRq.ClassRef.FullName.SetValue(invoice.ClassRef)
        End If

        If invoice.RefNumber.ToString.Length > 0 Then
            InvoiceAddRq.RefNumber.SetValue(invoice.RefNumber)
        End If

        If invoice.ShipMethod.ToString.Length > 0 Then
            InvoiceAddRq.ShipMethodRef.FullName.SetValue(invoice.ShipMethod)
        End If

        ' Only True is sent. When the flag is False, the IsTaxIncluded element is left out
        ' entirely rather than set to False.
        If iIncludeVAT = True Then
            InvoiceAddRq.IsTaxIncluded.SetValue(True)
        End If

        If invoice.SalesTaxRef.ToString.Length > 0 Then
            InvoiceAddRq.SalesTaxCodeRef.FullName.SetValue(invoice.SalesTaxRef)
        End If


        'Install Shipping and Billing Addresses
        dv = New DataView(addresses)
        ' With no wildcard, this LIKE matches AddrType values equal to Shipping. Only the first
        ' matching row is used, and any further shipping rows are ignored. Addr1, City, State and
        ' PostalCode are always copied, while Addr2, Addr3 and Country are copied only when
        ' non-empty.
        dv.RowFilter = "AddrType like 'Shipping'"
        If dv.Count > 0 Then
            InvoiceAddRq.ShipAddress.Addr1.SetValue(dv(0).Item("Addr1"))
            InvoiceAddRq.ShipAddress.City.SetValue(dv(0).Item("City"))
            InvoiceAddRq.ShipAddress.State.SetValue(dv(0).Item("State"))
            InvoiceAddRq.ShipAddress.PostalCode.SetValue(dv(0).Item("PostalCode"))
            If dv(0).Item("Addr2").ToString.Length > 0 Then InvoiceAddRq.ShipAddress.Addr2.SetValue(dv(0).Item("Addr2"))
            If dv(0).Item("Addr3").ToString.Length > 0 Then InvoiceAddRq.ShipAddress.Addr3.SetValue(dv(0).Item("Addr3"))
            If dv(0).Item("Country").ToString.Length > 0 Then InvoiceAddRq.ShipAddress.Country.SetValue(dv(0).Item("Country"))
        End If
        ' Changing RowFilter on the same DataView filters the whole address table again, so the
        ' billing lookup does not depend on the shipping result. If no Billing row exists, no bill
        ' address is sent.
        dv.RowFilter = "AddrType like 'Billing'"
        If dv.Count > 0 Then
            InvoiceAddRq.BillAddress.Addr1.SetValue(dv(0).Item("Addr1"))
            InvoiceAddRq.BillAddress.City.SetValue(dv(0).Item("City"))
            InvoiceAddRq.BillAddress.State.SetValue(dv(0).Item("State"))
            InvoiceAddRq.BillAddress.PostalCode.SetValue(dv(0).Item("PostalCode"))
            If dv(0).Item("Addr2").ToString.Length > 0 Then InvoiceAddRq.BillAddress.Addr2.SetValue(dv(0).Item("Addr2"))
            If dv(0).Item("Addr3").ToString.Length > 0 Then InvoiceAddRq.BillAddress.Addr3.SetValue(dv(0).Item("Addr3"))
            If dv(0).Item("Country").ToString.Length > 0 Then InvoiceAddRq.BillAddress.Country.SetValue(dv(0).Item("Country"))
        End If

        ' Each item row becomes one invoice line, in table order. An empty items table produces an
        ' invoice with no lines.
        For lIndex = 0 To items.Count - 1
            ' Append creates a new line slot. ItemRef and Amount are always set on it, and the
            ' override account, tax code and description are set only when present.
            orInvoiceLineAdd = InvoiceAddRq.ORInvoiceLineAddList.Append()
            orInvoiceLineAdd.InvoiceLineAdd.ItemRef.FullName.SetValue(items(lIndex).ItemRef)
            orInvoiceLineAdd.InvoiceLineAdd.Amount.SetValue(items(lIndex).Amount)
            If Not String.IsNullOrEmpty(items(lIndex).AccountRef) Then
                orInvoiceLineAdd.InvoiceLineAdd.OverrideItemAccountRef.FullName.SetValue(items(lIndex).AccountRef)
            End If
            If Not String.IsNullOrEmpty(items(lIndex).SalesTaxRef) Then
                orInvoiceLineAdd.InvoiceLineAdd.SalesTaxCodeRef.FullName.SetValue(items(lIndex).SalesTaxRef)
            End If
            If Not String.IsNullOrEmpty(items(lIndex).Desc) Then
                orInvoiceLineAdd.InvoiceLineAdd.Desc.SetValue(items(lIndex).Desc)
            End If

            ' Quantity is sent only when positive. A line with quantity 0 or less carries only its
            ' amount.
            If items(lIndex).Quantity > 0 Then
                orInvoiceLineAdd.InvoiceLineAdd.Quantity.SetValue(items(lIndex).Quantity)
            End If
        Next

        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub


    ''' <summary>
    ''' Queries invoices by one of two filters. "Customer" matches the given full name together with
    ''' its child entities, and "RefNumber" does a contains match on the reference number. Any other
    ''' filter text sends the query with no filter. Each returned invoice is copied into a new
    ''' InvoiceDataTable row.
    ''' </summary>
    Public Overrides Function GetInvoices(ByVal filter As String, ByVal filtervalue As String) As CommonClasses.CommonTables.InvoiceDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            'Create a list of invoices information
            Dim invoiceList As New CommonClasses.CommonTables.InvoiceDataTable
            ' Without a session the exception goes to the Catch below, where it is logged and
            ' rethrown.
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB Bill Retrieval")
            End If

            Dim requestMsgSet As QBFC5.IMsgSetRequest
            requestMsgSet = GetLatestMsgSetRequest()
            ' Only one query is appended, so stop-on-error mainly makes a failing query end the
            ' batch rather than continue.
            requestMsgSet.Attributes.OnError = QBFC5.ENRqOnError.roeStop

            'Setup the Invoice Query based on the filter and filtervalue that was provide
            Dim invoicequery As QBFC5.IInvoiceQuery
            invoicequery = requestMsgSet.AppendInvoiceQueryRq


            'Set the Filters
            If filter.Equals("Customer") Then
                invoicequery.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameWithChildren.SetValue(filtervalue)
            ElseIf filter.Equals("RefNumber") Then
                ' With mcContains, a filter value of "10" matches reference numbers such as "1001"
                ' and "2310", not just "10".
                invoicequery.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5.ENMatchCriterion.mcContains)
                invoicequery.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(filtervalue)
            End If

            'Place Request in 
            log.Debug(requestMsgSet.ToXMLString())

            Dim responseMsgSet As QBFC5.IMsgSetResponse
            responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
            ' This overload answers an empty response list with an empty table. The one-argument
            ' overload below returns Nothing in the same case, so callers of each must handle
            ' their own form of "no data".
            If responseMsgSet.ResponseList Is Nothing Then Return invoiceList
            log.Debug(responseMsgSet.ToXMLString())
            Dim i As Integer

            Dim response As QBFC5.IResponse
            ' Exactly one request was appended, so its answer is the first and only entry in the
            ' response list.
            response = responseMsgSet.ResponseList.GetAt(0)

            Dim invoiceRetList As QBFC5.IInvoiceRetList
            invoiceRetList = response.Detail
            ' A response without invoice details also yields the empty table rather than an error.
            If invoiceRetList Is Nothing Then Return invoiceList

            'parse row values
            Dim txnID, refnumber, pono, txndate, acct, [class], _
            customer, duedate, shipmethod, memo As String
            Dim invoicebalance, amountpaid, amountpaying As Decimal

            For i = 0 To invoiceRetList.Count - 1
                Dim invoiceret As QBFC5.IInvoiceRet
                invoiceret = invoiceRetList.GetAt(i)
                ' TxnID, ARAccountRef and TxnDate are read without Nothing checks. The optional
                ' fields below fall back to "" when QBFC returns no element for them.
                txnID = invoiceret.TxnID.GetValue()
                acct = invoiceret.ARAccountRef.FullName.GetValue()
                txndate = invoiceret.TxnDate.GetValue()
                If Not invoiceret.PONumber Is Nothing Then pono = invoiceret.PONumber.GetValue() Else pono = ""

                If Not invoiceret.CustomerRef Is Nothing Then customer = invoiceret.CustomerRef.FullName.GetValue Else customer = ""

                If Not invoiceret.ClassRef Is Nothing Then [class] = invoiceret.ClassRef.FullName.GetValue Else [class] = ""


                If Not invoiceret.RefNumber Is Nothing Then refnumber = invoiceret.RefNumber.GetValue Else refnumber = ""
                If Not invoiceret.DueDate Is Nothing Then duedate = invoiceret.DueDate.GetValue Else duedate = ""
                If Not invoiceret.ClassRef Is Nothing Then [class] = invoiceret.ClassRef.FullName.GetValue Else [class] = ""
                ' The amount still to pay is the balance minus the applied amount. For example, a
                ' BalanceRemaining of 300 and an AppliedAmount of 100 give amountpaying 200.
                invoicebalance = invoiceret.BalanceRemaining.GetValue
                amountpaid = invoiceret.AppliedAmount.GetValue
                amountpaying = invoicebalance - amountpaid

                If Not invoiceret.Memo Is Nothing Then memo = invoiceret.Memo.GetValue Else memo = ""
                If Not invoiceret.ShipMethodRef Is Nothing Then shipmethod = invoiceret.ShipMethodRef.FullName.GetValue Else shipmethod = ""

                ' An empty due date is stored as Nothing. Otherwise the text is turned back into a
                ' date with CDate, which parses using the current culture. The customer fills two
                ' of the row's columns, and each row is marked with "SUCCESS" and the Invoice
                ' invoice type.
                invoiceList.AddInvoiceRow(customer, If(duedate = "", Nothing, CDate(duedate)), amountpaid, refnumber, pono, txndate, acct, txnID, _
                [class], customer, "SUCCESS", "", memo, False, _
                False, "", shipmethod, invoicebalance, amountpaying, "", InvoiceTypes.Invoice.ToString)

            Next

            Return invoiceList

        Catch ex As Exception
            ' The filter and its value are logged with the error before it is rethrown to the
            ' caller.
            log.Error("Error getting invoices for " & filter & "value of :" & filtervalue, ex)
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Returns only unpaid invoices, optionally limited to one customer and its child entities. A
    ''' Nothing or empty customer returns unpaid invoices for every customer.
    ''' </summary>
    Public Overrides Function GetInvoices(ByVal iCustomer As String) As CommonClasses.CommonTables.InvoiceDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            'Create a list of invoices information
            Dim invoiceList As New CommonClasses.CommonTables.InvoiceDataTable
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB Bill Retrieval")
            End If

            Dim requestMsgSet As QBFC5.IMsgSetRequest
            requestMsgSet = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = QBFC5.ENRqOnError.roeStop

            'Setup the Invoice Query based on the Customer Name provided
            Dim invoicequery As QBFC5.IInvoiceQuery = requestMsgSet.AppendInvoiceQueryRq
            If Not String.IsNullOrEmpty(iCustomer) Then invoicequery.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameWithChildren.SetValue(iCustomer)
            ' The paid-status filter is always applied, so fully paid invoices never appear in
            ' this overload's result.
            invoicequery.ORInvoiceQuery.InvoiceFilter.PaidStatus.SetValue(QBFC5.ENPaidStatus.psNotPaidOnly)


            'Place Request in 
            log.Debug(requestMsgSet.ToXMLString())

            Dim responseMsgSet As QBFC5.IMsgSetResponse
            responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
            ' Unlike the two-argument overload, this one returns Nothing, not an empty table, when
            ' there is no response list or no invoice detail.
            If responseMsgSet.ResponseList Is Nothing Then Return Nothing
            log.Debug(responseMsgSet.ToXMLString())
            Dim i As Integer

            Dim response As QBFC5.IResponse
            response = responseMsgSet.ResponseList.GetAt(0)

            Dim invoiceRetList As QBFC5.IInvoiceRetList
            invoiceRetList = response.Detail
            If invoiceRetList Is Nothing Then Return Nothing

            'parse row values
            Dim txnID, refnumber, pono, txndate, acct, [class], _
            customer, duedate As String
            Dim invoicebalance, amountpaid, amountpaying As Decimal

            For i = 0 To invoiceRetList.Count - 1
                Dim invoiceret As QBFC5.IInvoiceRet
                invoiceret = invoiceRetList.GetAt(i)
                txnID = invoiceret.TxnID.GetValue()
                acct = invoiceret.ARAccountRef.FullName.GetValue()
                txndate = invoiceret.TxnDate.GetValue()
                If Not invoiceret.PONumber Is Nothing Then pono = invoiceret.PONumber.GetValue() Else pono = ""

                If Not invoiceret.CustomerRef Is Nothing Then customer = invoiceret.CustomerRef.FullName.GetValue Else customer = ""

                If Not invoiceret.ClassRef Is Nothing Then [class] = invoiceret.ClassRef.FullName.GetValue Else [class] = ""


                If Not invoiceret.RefNumber Is Nothing Then refnumber = invoiceret.RefNumber.GetValue Else refnumber = ""
                ' An absent due date becomes "" here and is then stored as Nothing in the row
                ' below.
                If Not invoiceret.DueDate Is Nothing Then duedate = invoiceret.DueDate.GetValue Else duedate = ""
                If Not invoiceret.ClassRef Is Nothing Then [class] = invoiceret.ClassRef.FullName.GetValue Else [class] = ""
                invoicebalance = invoiceret.BalanceRemaining.GetValue
                amountpaid = invoiceret.AppliedAmount.GetValue
                amountpaying = invoicebalance - amountpaid

                ' Same row layout as the filtered overload, but the status, memo and ship method
                ' columns are left as empty strings because this query does not copy them.
                invoiceList.AddInvoiceRow(customer, If(duedate = "", Nothing, CDate(duedate)), amountpaid, refnumber, pono, txndate, acct, txnID, _
                [class], customer, "", "", "", False, _
                False, "", "", invoicebalance, amountpaying, "", InvoiceTypes.Invoice.ToString)

            Next

            Return invoiceList

        Catch ex As Exception
            log.Error("Error getting invoices for customer: " & iCustomer, ex)
            Throw ex

        End Try

    End Function
    ''' <summary>
    ''' Scans the qbXML version strings the session supports and returns the highest as text. An
    ''' empty version array returns "".
    ''' </summary>
    Public Function QBFCLatestVersion(ByRef SessionManager As QBFC5.QBSessionManager) As String
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim i As Integer
        Dim latestVersion As String
        ' The version array is cloned before it is read, and the loop runs over that clone.
        Dim VersionArray As String() = SessionManager.QBXMLVersionsForSession.Clone
        Dim theVersion As Double
        latestVersion = ""
        theVersion = 0.0
        For i = LBound(VersionArray, 1) To UBound(VersionArray, 1)
            Dim theCurVersion As Double
            ' QBCountryCode and QBVersionYear are compared as strings. For non-US companies before
            ' 2008, the first two characters of each version string are removed before parsing, so
            ' a string with a two-character prefix followed by 6.0 parses as 6.0.
            If QBCountryCode.Equals("US") = False And QBVersionYear < "2008" Then
                ' Val reads the leading numeric part of the text and returns 0 when there is none,
                ' so an unparsable entry can never become the latest version.
                theCurVersion = Val(VersionArray(i).Remove(0, 2))
            Else
                theCurVersion = Val(VersionArray(i))
            End If

            ' A strictly greater test keeps the first of equal versions. Assigning the Double to a
            ' String drops trailing zeros, so {"6.0", "7.0", "5.0"} returns "7" rather than "7.0".
            If theCurVersion > theVersion Then
                theVersion = theCurVersion
                latestVersion = theCurVersion
            End If
        Next
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Return latestVersion
    End Function


    ''' <summary>
    ''' Parses an item response from the GetItems function and returns 
    ''' a list of items (which might or might not have subitems)
    ''' </summary>
    Private Function ParseItemResponse(ByVal i_response As QBFC5.IResponse) As CommonClasses.CommonTables.ComboDisplayDataTable

        ' Walks an item query response and adds one display row per item. The row holds the
        ' formatted text, the full name, a type label, the indent level and a sort order from 0 to
        ' 11 that groups items by kind. A response with no detail returns an empty table.
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

        Dim line As String
        Dim baseformat As String
        Dim finalformat As String
        Dim sortOrder As Integer

        Dim item_inventoryassembly_ret As QBFC5.IItemInventoryAssemblyRet
        Dim item_discount_ret As QBFC5.IItemDiscountRet
        Dim item_fixedasset_ret As QBFC5.IItemFixedAssetRet
        Dim item_group_ret As QBFC5.IItemGroupRet
        Dim item_inventory_ret As QBFC5.IItemInventoryRet
        Dim item_noninventory_ret As QBFC5.IItemNonInventoryRet
        Dim item_other_charge_ret As QBFC5.IItemOtherChargeRet
        Dim item_payment_ret As QBFC5.IItemPaymentRet
        Dim item_salestaxgroup_ret As QBFC5.IItemSalesTaxGroupRet
        Dim item_salestax_ret As QBFC5.IItemSalesTaxRet
        Dim item_service_ret As QBFC5.IItemServiceRet
        Dim item_subtotal_ret As QBFC5.IItemSubtotalRet

        Dim results As New CommonClasses.CommonTables.ComboDisplayDataTable
        Dim iType As String = ""

        Dim iName As String
        Dim iIndentLvl As Integer
        Try

            Dim responseList As QBFC5.IORItemRetList
            responseList = i_response.Detail

            If Not responseList Is Nothing Then
                For j As Integer = 0 To responseList.Count - 1
                    Dim r As QBFC5.IORItemRet = responseList.GetAt(j)
                    iName = ""
                    finalformat = ""
                    ' Each item kind sets its own name, label, sort order and indent level,
                    ' because the QBFC return types differ in which fields they carry.
                    Select Case r.ortype

                        Case QBFC5.ENORItemRet.orirItemServiceRet
                            item_service_ret = r.ItemServiceRet
                            iName = item_service_ret.FullName.GetValue()
                            iType = "Service"

                            sortOrder = 0
                            ' Items that report a Sublevel are shown by their short Name, indented
                            ' by that level. Items without one are shown by FullName at level 0.
                            If Not item_service_ret.Sublevel Is Nothing Then
                                iIndentLvl = item_service_ret.Sublevel.GetValue
                                finalformat = item_service_ret.Name.GetValue()

                            Else
                                iIndentLvl = 0
                                finalformat = iName
                            End If

                        Case QBFC5.ENORItemRet.orirItemInventoryRet
                            item_inventory_ret = r.ItemInventoryRet
                            iName = item_inventory_ret.FullName.GetValue()
                            iType = "Inventory Part"

                            sortOrder = 1
                            If Not item_inventory_ret.Sublevel Is Nothing Then
                                iIndentLvl = item_inventory_ret.Sublevel.GetValue
                                finalformat = item_inventory_ret.Name.GetValue()

                            Else
                                iIndentLvl = 0
                                finalformat = iName
                            End If

                        Case QBFC5.ENORItemRet.orirItemInventoryAssemblyRet
                            item_inventoryassembly_ret = r.ItemInventoryAssemblyRet
                            iName = item_inventoryassembly_ret.FullName.GetValue()
                            iType = "Inventory Assembly"

                            sortOrder = 2
                            If Not item_inventoryassembly_ret.Sublevel Is Nothing Then
                                iIndentLvl = item_inventoryassembly_ret.Sublevel.GetValue
                                finalformat = item_inventoryassembly_ret.Name.GetValue()

                            Else
                                iIndentLvl = 0
                                finalformat = iName
                            End If

                        Case QBFC5.ENORItemRet.orirItemNonInventoryRet
                            item_noninventory_ret = r.ItemNonInventoryRet
                            iName = item_noninventory_ret.FullName.GetValue()
                            iType = "Non-Inventory Part"

                            sortOrder = 3
                            If Not item_noninventory_ret.Sublevel Is Nothing Then
                                iIndentLvl = item_noninventory_ret.Sublevel.GetValue
                                finalformat = item_noninventory_ret.Name.GetValue()

                            Else
                                iIndentLvl = 0
                                finalformat = iName
                            End If

                        Case QBFC5.ENORItemRet.orirItemFixedAssetRet
                            item_fixedasset_ret = r.ItemFixedAssetRet
                            ' Fixed assets use Name, not FullName, and are always treated as
                            ' top-level.
                            iName = item_fixedasset_ret.Name.GetValue()
                            iType = "Fixed Asset"

                            sortOrder = 4
                            iIndentLvl = 0
                            finalformat = iName

                        Case QBFC5.ENORItemRet.orirItemOtherChargeRet
                            item_other_charge_ret = r.ItemOtherChargeRet

                            iName = item_other_charge_ret.FullName.GetValue
                            iType = "Other Charge"

                            sortOrder = 5
                            If Not item_other_charge_ret.Sublevel Is Nothing Then
                                iIndentLvl = item_other_charge_ret.Sublevel.GetValue
                                finalformat = item_other_charge_ret.Name.GetValue()

                            Else
                                iIndentLvl = 0
                                finalformat = iName
                            End If

                        Case QBFC5.ENORItemRet.orirItemSubtotalRet
                            item_subtotal_ret = r.ItemSubtotalRet
                            ' Subtotal, group, payment, sales tax and sales tax group items carry
                            ' no Sublevel here. Their Name is used as both the stored name and the
                            ' display text, at level 0.
                            finalformat = item_subtotal_ret.Name.GetValue
                            iType = "SubTotal"
                            sortOrder = 6
                            iIndentLvl = 0
                            iName = finalformat

                        Case QBFC5.ENORItemRet.orirItemGroupRet
                            item_group_ret = r.ItemGroupRet
                            finalformat = item_group_ret.Name.GetValue
                            iType = "Group"
                            sortOrder = 7
                            iIndentLvl = 0
                            iName = finalformat

                        Case QBFC5.ENORItemRet.orirItemDiscountRet
                            item_discount_ret = r.ItemDiscountRet
                            iName = item_discount_ret.FullName.GetValue()
                            iType = "Discount"

                            sortOrder = 8
                            If Not item_discount_ret.Sublevel Is Nothing Then
                                iIndentLvl = item_discount_ret.Sublevel.GetValue
                                finalformat = item_discount_ret.Name.GetValue()

                            Else
                                iIndentLvl = 0
                                finalformat = iName
                            End If


                        Case QBFC5.ENORItemRet.orirItemPaymentRet
                            item_payment_ret = r.ItemPaymentRet
                            finalformat = item_payment_ret.Name.GetValue
                            iType = "Payment"
                            sortOrder = 9
                            iIndentLvl = 0
                            iName = finalformat

                        Case QBFC5.ENORItemRet.orirItemSalesTaxRet
                            item_salestax_ret = r.ItemSalesTaxRet
                            finalformat = item_salestax_ret.Name.GetValue
                            iType = "Sales Tax Item"
                            sortOrder = 10
                            iIndentLvl = 0
                            iName = finalformat
                        Case QBFC5.ENORItemRet.orirItemSalesTaxGroupRet

                            item_salestaxgroup_ret = r.ItemSalesTaxGroupRet
                            finalformat = item_salestaxgroup_ret.Name.GetValue
                            iType = "Sales Tax Group"
                            sortOrder = 11
                            iIndentLvl = 0
                            iName = finalformat

                    End Select

                    ' A top-level line left-aligns the name in 40 columns, adds a space, then
                    ' left-aligns the type in 24 columns.
                    If iIndentLvl = 0 Then
                        baseformat = "{0,-40} {1,-24}"
                        line = String.Format(baseformat, iName, iType)

                    Else
                        ' Two spaces of indent per level. For level 2, n is 4 and width is 36,
                        ' giving "{0,-4}{1,-36} {2,-24}". A single space padded to 4 columns is
                        ' followed by the short name in 36, so the type column still starts at
                        ' column 41, as on top-level lines. The width stays non-negative only up
                        ' to level 20.
                        Dim n As Integer = iIndentLvl * 2
                        Dim width As Integer = 40 - n

                        baseformat = "{0,-" & n.ToString & "}{1,-" & width.ToString & "} {2,-24}"
                        line = String.Format(baseformat, " ", finalformat, iType)

                    End If

                    ' The raw name, type, level and sort order are stored beside the formatted
                    ' line, so callers can sort or look up items without parsing the display text.
                    results.AddComboDisplayRow(line, iName, iType, iIndentLvl, sortOrder)
                Next
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

            Return results

        Catch ex As Exception
            ' Any parsing error is logged and rethrown, so the caller gets no partial table.
            log.Error("Error parsing return items.", ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Queries vendors and returns one row each, holding the name, a display name from
    ''' CreateDisplayName, and the account number when QBFC returns one.
    ''' </summary>
    Public Overrides Function GetVendors() As CommonClasses.CommonTables.VendorsDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            'Create a list of vendors information
            Dim VendorList As New CommonClasses.CommonTables.VendorsDataTable
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB vendor retrieval")
            End If
            'Create the request message
            Dim requestMsgSet As QBFC5.IMsgSetRequest
            requestMsgSet = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = QBFC5.ENRqOnError.roeStop

            'Setup the Vendor Query
            Dim VendorQuery As QBFC5.IVendorQuery = requestMsgSet.AppendVendorQueryRq
            ' QBXMLVersion is compared as a string here. When the test passes, the response is
            ' limited to the listed elements, which keeps it small.
            If QBXMLVersion > "4.0" Then
                VendorQuery.IncludeRetElementList.Add("ListID")
                VendorQuery.IncludeRetElementList.Add("Name")
                VendorQuery.IncludeRetElementList.Add("AccountNumber")
            End If
            If QBXMLVersion > "8.0" Then
                VendorQuery.IncludeRetElementList.Add("AccountNumber")
            End If
            log.Debug(requestMsgSet.ToXMLString)

            'Place Request in 
            Dim responseMsgSet As QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
            ' An empty response list returns Nothing, not an empty table.
            If responseMsgSet.ResponseList Is Nothing Then Return Nothing
            log.Debug(responseMsgSet.ToXMLString)

            Dim response As QBFC5.IResponse = responseMsgSet.ResponseList.GetAt(0)
            Dim vendret As QBFC5.IVendorRetList = response.Detail

            Dim i As Integer
            Dim VendorName As String
            Dim AcctNum As String
            If Not vendret Is Nothing Then
                For i = 0 To vendret.Count - 1
                    Dim vendor As QBFC5.IVendorRet = vendret.GetAt(i)
                    ' The vendor name fills both of the first two columns. The display name is
                    ' built at level 0 with the "Vendor" label, and the remaining columns are
                    ' blank strings.
                    VendorName = vendor.Name.GetValue()
                    ' AccountNumber is optional in the response, so a missing element becomes "".
                    If vendor.AccountNumber Is Nothing Then AcctNum = "" Else AcctNum = vendor.AccountNumber.GetValue
                    VendorList.AddVendorsRow(VendorName, VendorName, CreateDisplayName(VendorName, 0, "Vendor"), 0, _
                                             AcctNum, "", "", "", "", "", "", "", "", "", "")
                Next
            End If

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return VendorList

        Catch ex As Exception
            log.Error("Error returning vendor list.", ex)
            Throw ex
        End Try
    End Function

    
    ''' <summary>
    ''' Queries active classes only and returns one row per class with its ListID, Name, FullName
    ''' and Sublevel.
    ''' </summary>
    Public Overrides Function GetClasses() As CommonClasses.CommonTables.ClassesDataTable
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            Dim ClassList As New CommonClasses.CommonTables.ClassesDataTable
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB OtherName retrieval")
            End If
            Dim requestMsgSet As QBFC5.IMsgSetRequest
            Dim i As Integer
            requestMsgSet = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = QBFC5.ENRqOnError.roeStop
            'Setup the Class Query
            Dim classQuery As QBFC5.IClassQuery
            classQuery = requestMsgSet.AppendClassQueryRq
            ' Inactive classes are filtered out by the query itself, so they never reach the
            ' table.
            classQuery.ORListQuery.ListFilter.ActiveStatus.SetValue(QBFC5.ENActiveStatus.asActiveOnly)
            log.Debug(requestMsgSet.ToXMLString)

            'doRequests return to a response Message
            Dim responseMsgSet As QBFC5.IMsgSetResponse
            responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
            ' As in the other list queries, no response list gives Nothing rather than an empty
            ' table.
            If responseMsgSet.ResponseList Is Nothing Then Return Nothing
            log.Debug(responseMsgSet.ToXMLString)
            Dim response As QBFC5.IResponse
            response = responseMsgSet.ResponseList.GetAt(0)
            Dim classRetList As QBFC5.IClassRetList
            classRetList = response.Detail
            If Not classRetList Is Nothing Then
                For i = 0 To classRetList.Count - 1
                    'Loop through the response for each class returned by QB
                    Dim classRet As QBFC5.IClassRet
                    classRet = classRetList.GetAt(i)

                    ' Sublevel is read without a Nothing check, and Name fills both the second and
                    ' the last column of the row.
                    ClassList.AddClassesRow(classRet.ListID.GetValue, classRet.Name.GetValue, classRet.FullName.GetValue, classRet.Sublevel.GetValue, classRet.Name.GetValue)

                Next
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return ClassList
        Catch ex As Exception
            ' The error is logged and then rethrown unchanged to the caller.
            log.Debug("Error getting classes.", ex)
            Throw (ex)
        End Try
    End Function
End Class
