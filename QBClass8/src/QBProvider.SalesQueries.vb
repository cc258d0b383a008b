' Reads sales-side transactions (credit memos, journal entries, invoices and sales receipts) from
' QuickBooks through the QBFC request/response objects and copies them into the shared
' InvoiceDataTable or JournalEntryDataTable. Every method takes the same path: it requires
' QBSessionMgr, gets a message set from GetLatestMsgSetRequest, sets continue-on-error, appends
' one query, applies a name or ref-number filter and sometimes a date range, sends it with
' DoRequests, and then walks the first response's return list. Optional fields fall back to empty
' strings. Credit memos, invoices and receipts share one table and are told apart by the type
' string in the last column. Each method logs the request and response XML, and on failure logs
' the filter values and rethrows.
Imports AcctingBaseClass
Imports System
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports VelvoTix.CommonClasses
Imports QBFC8Lib
Imports log4net

Partial Public Class QBProvider
    Inherits AcctSoftBaseClass
    ''' <summary>
    ''' Queries credit memos by exact customer full name or by ref number, with no date limit. Any
    ''' other filter string adds no filter, so every credit memo is requested. Returns Nothing when
    ''' the response list or the detail list is Nothing. Returns an empty table when the status code
    ''' is nonzero.
    ''' </summary>
    Public Overrides Function GetCustomerCredits(ByVal filter As String, ByVal filtervalue As String) _
            As CommonTables.InvoiceDataTable
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try
            'Check to see if the connection has been established
            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB Bill Retrieval")
            Dim invoiceDS As New CommonTables.InvoiceDataTable
            Dim msgSet As IMsgSetRequest
            Dim creditMemoQuery As ICreditMemoQuery
            Dim respMsgSet As IMsgSetResponse
            Dim response As IResponse
            Dim appliedamount As Decimal
            Dim amountdue As Decimal
            ' The message set comes from GetLatestMsgSetRequest; everything appended to it below
            ' is sent as one batch by DoRequests.
            msgSet = GetLatestMsgSetRequest()
            ' roeContinue asks the SDK to keep processing after a failed request; with a single
            ' query appended, the result shows only through the response's StatusCode.
            msgSet.Attributes.OnError = ENRqOnError.roeContinue
            ' The query object returned here is part of msgSet, so filters set on it before
            ' DoRequests are what goes out in the request XML.
            creditMemoQuery = msgSet.AppendCreditMemoQueryRq
            'Add Filter
            If filter.Equals("Customer") Then
                ' FullNameList matches the listed full names; the invoice and receipt queries use
                ' FullNameWithChildren instead, which also takes in child entities of that name.
                creditMemoQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(filtervalue)
            ElseIf filter.Equals("RefNumber") Then
                ' RefNumberList is the other branch of ORTxnQuery, so a ref-number lookup replaces
                ' the TxnFilter path rather than adding to it.
                creditMemoQuery.ORTxnQuery.RefNumberList.Add(filtervalue)
            End If
            ' Request XML is logged before sending, so a failing query can be compared with the
            ' response logged after DoRequests.
            log.Debug(msgSet.ToXMLString)
            ' DoRequests sends the whole set through the open session and waits for the combined
            ' response set.
            respMsgSet = Me.QBSessionMgr.DoRequests(msgSet)
            ' Callers must handle a Nothing result here, unlike the invoice methods, which return
            ' an empty table in the same case.
            If respMsgSet.ResponseList Is Nothing Then
                Return Nothing
            End If
            log.Debug(respMsgSet.toxmlstring)
            'Unpack the Response Object
            response = respMsgSet.ResponseList.GetAt(0)
            'check the status code of the response object           
            If response.StatusCode = 0 Then
                ' These locals exist only on the success path; a nonzero status skips the block
                ' and the empty invoiceDS is returned.
                Dim rs As ICreditMemoRetList
                Dim ret As ICreditMemoRet
                Dim txnid As String
                Dim customer As String
                Dim arAccount As String
                Dim txndate As String
                Dim originalamount As Decimal
                Dim classref As String
                Dim ponumber As String
                Dim duedate As String
                Dim i1 As Integer
                Dim memo As String
                Dim refnumber As String
                Dim shipmethod As String
                ' Detail is typed loosely on IResponse and is assigned to the credit-memo return
                ' list interface that this query type produces.
                rs = response.Detail
                If rs Is Nothing Then Return Nothing
                If rs Is Nothing Then Return Nothing
                ' Indexes run from 0 to Count - 1; a Count of 0 runs the loop zero times and
                ' leaves the table empty.
                For i1 = 0 To rs.Count - 1
                    ret = rs.GetAt(i1)
                    ' TxnID, ARAccountRef and TxnDate are read without Nothing checks, so every
                    ' returned memo is expected to carry them.
                    txnid = ret.TxnID.GetValue()
                    ' The A/R account name travels in the ARAccount column of the row.
                    arAccount = ret.ARAccountRef.FullName.GetValue()

                    ' txndate is a String, so the Date from GetValue is turned into text with the
                    ' current culture's format.
                    txndate = ret.TxnDate.GetValue

                    'Get the data into a useful format and Return The info

                    If Not ret.PONumber Is Nothing Then
                        ponumber = ret.PONumber.GetValue
                    Else
                        ponumber = ""
                    End If

                    'Depending on the response any of these will work for the vendor list
                    If Not ret.CustomerRef Is Nothing Then
                        customer = ret.CustomerRef.FullName.GetValue
                    Else
                        customer = ""
                    End If

                    ' Each optional element below is Nothing when QuickBooks leaves it out. Every
                    ' one falls back to an empty string, because these variables live outside the
                    ' loop and would otherwise keep the previous memo's value.
                    If Not ret.ClassRef Is Nothing Then
                        classref = ret.ClassRef.FullName.GetValue
                    Else
                        classref = ""
                    End If
                    If Not ret.RefNumber Is Nothing Then
                        refnumber = ret.RefNumber.GetValue
                    Else
                        refnumber = ""
                    End If

                    If Not ret.DueDate Is Nothing Then
                        duedate = ret.DueDate.GetValue
                    Else
                        duedate = ""
                    End If

                    If Not ret.ClassRef Is Nothing Then
                        classref = ret.ClassRef.FullName.GetValue
                    Else
                        classref = ""
                    End If

                    If Not ret.Memo Is Nothing Then
                        memo = ret.Memo.GetValue
                    Else
                        memo = ""
                    End If

                    If Not ret.ShipMethodRef Is Nothing Then
                        shipmethod = ret.ShipMethodRef.FullName.GetValue
                    Else
                        shipmethod = ""
                    End If


                    ' CreditRemaining is the part of the credit not yet used, and TotalAmount is
                    ' the whole credit.
                    amountdue = ret.CreditRemaining.GetValue
                    ' The subtraction below gives the used portion as a negative number. For
                    ' example, TotalAmount 100 and CreditRemaining 40 give appliedamount = 40 -
                    ' 100 = -60.
                    originalamount = ret.TotalAmount.GetValue

                    'We have an amount due and the total, subtract the total and we should have the amount paid ....
                    'This is done but we have to work around a defect in the QB SDK for versions prior to QB 2005

                    appliedamount = amountdue - originalamount

                    ' Positional arguments must follow the table's column order. Customer is
                    ' passed twice. A missing due date becomes Nothing; otherwise CDate parses the
                    ' text back into a Date. The computed appliedamount fills both amount columns
                    ' after shipmethod, the status is fixed at SUCCESS, and the type is the
                    ' CreditMemo name.
                    invoiceDS.AddInvoiceRow(customer, If(duedate = "", Nothing, CDate(duedate)), originalamount, refnumber, ponumber, txndate, arAccount,
                                            txnid, classref, customer,
                                            "SUCCESS", "",
                                            memo, False, False, "",
                                            shipmethod, appliedamount, appliedamount, "", InvoiceTypes.CreditMemo.ToString())
                Next
            End If
            log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return invoiceDS
        Catch ex As Exception
            ' A Nothing filter already fails at filter.Equals and arrives here; VB string + treats
            ' Nothing as empty, so the log call itself still works.
            log.Error("Error get filtered Customer Credits. filter: " + filter + "filtervalue: " + filtervalue, ex)

            ' The caller receives the same exception object after it has been logged.
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Same credit-memo query with a transaction date range added. It fills a row through named
    ''' properties instead of positional arguments. The amounts differ from the other overload:
    ''' DueAmt is fixed at 0, OrigAmt is the negated total and AppliedAmt is the positive total. It
    ''' returns Nothing and empty tables in the same cases as the other overload.
    ''' </summary>
    Public Overrides Function GetCustomerCredits(ByVal filter As String, ByVal filtervalue As String, ByVal startdate As Date, ByVal enddate As Date) _
           As CommonTables.InvoiceDataTable
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try
            'Check to see if the connection has been established
            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB Bill Retrieval")
            Dim creditMemoDS As New CommonTables.InvoiceDataTable
            Dim msgSet As IMsgSetRequest
            Dim creditMemoQuery As ICreditMemoQuery
            Dim respMsgSet As IMsgSetResponse
            Dim response As IResponse
            msgSet = GetLatestMsgSetRequest()
            msgSet.Attributes.OnError = ENRqOnError.roeContinue
            creditMemoQuery = msgSet.AppendCreditMemoQueryRq
            'Add Filter
            If filter.Equals("Customer") Then
                creditMemoQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(filtervalue)
            ElseIf filter.Equals("RefNumber") Then
                creditMemoQuery.ORTxnQuery.RefNumberList.Add(filtervalue)
            End If
            ' Both bounds come straight from the caller's Date arguments and are set whichever
            ' filter branch was chosen above.
            creditMemoQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(startdate)
            creditMemoQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(enddate)
            log.Debug(msgSet.ToXMLString)
            respMsgSet = Me.QBSessionMgr.DoRequests(msgSet)
            If respMsgSet.ResponseList Is Nothing Then
                Return Nothing
            End If
            log.Debug(respMsgSet.toxmlstring)
            'Unpack the Response Object
            response = respMsgSet.ResponseList.GetAt(0)
            'check the status code of the response object           
            If response.StatusCode = 0 Then
                Dim rs As ICreditMemoRetList
                Dim ret As ICreditMemoRet
                Dim i1 As Integer
                Dim invoicerow As CommonTables.InvoiceRow
                rs = response.Detail
                If rs Is Nothing Then Return Nothing
                If rs Is Nothing Then Return Nothing
                For i1 = 0 To rs.Count - 1
                    ret = rs.GetAt(i1)
                    ' NewInvoiceRow gives a row with the table's schema that is not part of the
                    ' table until AddInvoiceRow adds it at the end of the loop.
                    invoicerow = creditMemoDS.NewInvoiceRow()
                    invoicerow.TxnID = ret.TxnID.GetValue()
                    invoicerow.ARAccount = ret.ARAccountRef.FullName.GetValue()
                    ' TxnDate is stored as culture-dependent short date text, not as a Date.
                    invoicerow.TxnDate = ret.TxnDate.GetValue.ToShortDateString
                    'Get the data into a useful format and Return The info
                    If Not ret.PONumber Is Nothing Then
                        invoicerow.PONumber = ret.PONumber.GetValue
                    Else
                        invoicerow.PONumber = ""
                    End If
                    'Depending on the response any of these will work for the vendor list
                    If Not ret.CustomerRef Is Nothing Then
                        invoicerow.CustomerRef = ret.CustomerRef.FullName.GetValue
                        ' Customer is set only when CustomerRef is present; when it is missing,
                        ' only CustomerRef is cleared, and Customer keeps the new row's default.
                        invoicerow.Customer = ret.CustomerRef.FullName.GetValue
                    Else
                        invoicerow.CustomerRef = ""
                    End If
                    If Not ret.ClassRef Is Nothing Then
                        invoicerow.ClassRef = ret.ClassRef.FullName.GetValue
                    Else
                        invoicerow.ClassRef = ""
                    End If
                    If Not ret.RefNumber Is Nothing Then
                        invoicerow.RefNumber = ret.RefNumber.GetValue
                    Else
                        invoicerow.RefNumber = ""
                    End If
                    If Not ret.DueDate Is Nothing Then
                        invoicerow.DueDate = ret.DueDate.GetValue
                    Else
                        ' A memo without a due date gets the current time here, whereas the
                        ' two-argument overload passes Nothing for the same case.
                        invoicerow.DueDate = Date.Now
                    End If
                    If Not ret.ClassRef Is Nothing Then
                        invoicerow.ClassRef = ret.ClassRef.FullName.GetValue
                    Else
                        invoicerow.ClassRef = ""
                    End If
                    If Not ret.Memo Is Nothing Then
                        invoicerow.Memo = ret.Memo.GetValue
                    Else
                        invoicerow.Memo = ""
                    End If
                    If Not ret.ShipMethodRef Is Nothing Then
                        invoicerow.ShipMethod = ret.ShipMethodRef.FullName.GetValue
                    Else
                        invoicerow.ShipMethod = ""
                    End If
                    invoicerow.DueAmt = 0.0
                    ' The total goes through its string form into Decimal and is negated, so a
                    ' 250.00 credit is stored as OrigAmt -250.00.
                    invoicerow.OrigAmt = -Decimal.Parse(ret.TotalAmount.GetValue.ToString)
                    ' With DueAmt fixed at 0 this is the negation of OrigAmt, e.g. 0 -
                    ' (-250.00) = 250.00.
                    invoicerow.AppliedAmt = (invoicerow.DueAmt - invoicerow.OrigAmt)
                    ' The row joins the table only here, after all fields are set, so an exception
                    ' part way through a memo leaves no half-filled row.
                    creditMemoDS.AddInvoiceRow(invoicerow)
                Next
            End If
            log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return creditMemoDS
        Catch ex As Exception
            log.Error("Error get filtered Customer Credits. filter: " + filter + "filtervalue: " + filtervalue, ex)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Queries journal entries by entity full name (filter "Payee") or by ref number and returns
    ''' one slim row per entry. Unlike the credit queries, an empty detail list returns the empty
    ''' table rather than Nothing. A nonzero status also gives an empty table.
    ''' </summary>
    Public Overrides Function GetJournalEntries(ByVal filter As String, ByVal filtervalue As String) As _
          CommonTables.JournalEntryDataTable
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try
            'Check to see if the connection has been established
            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB Bill Retrieval")
            Dim jeDS As New CommonTables.JournalEntryDataTable
            Dim msgSet As IMsgSetRequest
            Dim je As IJournalEntryQuery
            Dim respMsgSet As IMsgSetResponse
            Dim response As IResponse
            msgSet = GetLatestMsgSetRequest()
            msgSet.Attributes.OnError = ENRqOnError.roeContinue
            je = msgSet.AppendJournalEntryQueryRq()
            ' Only "Payee" and "RefNumber" are recognised; any other value, including "Customer",
            ' sends an unfiltered query for all journal entries.
            If filter.Equals("Payee") Then
                'Add Filter
                je.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(filtervalue)
            ElseIf (filter.Equals("RefNumber")) Then
                je.ORTxnQuery.RefNumberList.Add(filtervalue)
            End If
            log.Debug(msgSet.ToXMLString)
            respMsgSet = Me.QBSessionMgr.DoRequests(msgSet)
            If respMsgSet.ResponseList Is Nothing Then
                Return Nothing
            End If
            log.Debug(respMsgSet.toxmlstring)
            'Unpack the Response Object
            response = respMsgSet.ResponseList.GetAt(0)
            'check the status code of the response object           
            If response.StatusCode = 0 Then
                Dim rs As IJournalEntryRetList
                Dim ret As IJournalEntryRet
                Dim txnid As String
                ' Here the date stays a Date, because the journal table takes a Date column,
                ' unlike the String dates used for invoices.
                Dim txndate As Date
                Dim refnumber As String
                Dim i1 As Integer

                rs = response.Detail
                If rs Is Nothing Then Return jeDS
                For i1 = 0 To rs.Count - 1
                    ret = rs.GetAt(i1)
                    ' Only TxnID, TxnDate and RefNumber are read; the other columns of each row
                    ' are filled with empty strings and False.
                    txnid = ret.TxnID.GetValue()
                    txndate = ret.TxnDate.GetValue
                    If Not ret.RefNumber Is Nothing Then
                        refnumber = ret.RefNumber.GetValue
                    Else
                        refnumber = ""
                    End If


                    ' QB doesn't have a GetRequest for singe Journal/JE.  We will add the table to the data set from here
                    jeDS.AddJournalEntryRow(txnid, "", txndate, refnumber, "", False)
                Next
            End If
            log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return jeDS
        Catch ex As Exception
            log.Error("Error get filtered journal entries. filter: " + filter + "filtervalue: " + filtervalue, ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns unpaid invoices only, filtered by customer including child entities or by a partial
    ''' ref-number match. There is no StatusCode check: rows come from Detail alone, and the empty
    ''' table is returned when either the response list or Detail is Nothing.
    ''' </summary>
    Public Overrides Function GetInvoices(ByVal filter As String, ByVal filtervalue As String) As _
         CommonTables.InvoiceDataTable
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        Dim customer As String
        Dim arAccount As String
        Dim originalamount As Decimal
        Dim appliedamoutn As Decimal
        Dim classref As String
        Dim ponumber As String
        Dim duedate As String
        Dim amountdue As Decimal
        Dim memo As String
        Dim refnumber As String
        Dim shipmethod As String
        Dim txndate As String
        Dim txnid As String

        Try
            Dim invoiceDS As New CommonTables.InvoiceDataTable
            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB Bill Retrieval")
            Dim msgSet As IMsgSetRequest
            Dim invos As IInvoiceQuery
            Dim respMsgSet As IMsgSetResponse
            Dim response As IResponse
            msgSet = GetLatestMsgSetRequest()
            msgSet.Attributes.OnError = ENRqOnError.roeContinue
            invos = msgSet.AppendInvoiceQueryRq
            'Add Filter
            If filter.Equals("Customer") Then
                ' FullNameWithChildren matches the named customer and the entities beneath it in
                ' QuickBooks' name hierarchy.
                invos.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameWithChildren.SetValue(filtervalue)
            ElseIf filter.Equals("RefNumber") Then
                ' mcContains gives a partial match, so a filtervalue of 100 finds ref numbers such
                ' as 1001 or A100 as well as 100.
                invos.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC8Lib.ENMatchCriterion.mcContains)
                invos.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(filtervalue)
            End If
            ' PaidStatus is set after the filter branches, so it applies to every call of this
            ' overload, whatever the filter.
            invos.ORInvoiceQuery.InvoiceFilter.PaidStatus.SetValue(QBFC8Lib.ENPaidStatus.psNotPaidOnly)
            log.Debug(msgSet.ToXMLString)
            respMsgSet = Me.QBSessionMgr.DoRequests(msgSet)
            If respMsgSet.ResponseList Is Nothing Then
                ' An empty table, not Nothing, is returned here, so callers of the invoice methods
                ' can always iterate the result.
                Return invoiceDS
            End If
            log.Debug(respMsgSet.toxmlstring)
            'Unpack the Response Object
            response = respMsgSet.ResponseList.GetAt(0)
            Dim rs As IInvoiceRetList
            Dim ret As IInvoiceRet
            Dim i1 As Integer

            rs = response.Detail
            If rs Is Nothing Then Return invoiceDS
            For i1 = 0 To rs.Count - 1
                ret = rs.GetAt(i1)
                txnid = ret.TxnID.GetValue()
                ' ARAccountRef and TxnID are read without checks, so every returned invoice is
                ' expected to carry them.
                arAccount = ret.ARAccountRef.FullName.GetValue()

                txndate = ret.TxnDate.GetValue

                'Get the data into a useful format and Return The info

                If Not ret.PONumber Is Nothing Then
                    ponumber = ret.PONumber.GetValue
                Else
                    ponumber = ""
                End If

                'Depending on the response any of these will work for the vendor list
                If Not ret.CustomerRef Is Nothing Then
                    customer = ret.CustomerRef.FullName.GetValue
                Else
                    customer = ""
                End If

                If Not ret.ClassRef Is Nothing Then
                    classref = ret.ClassRef.FullName.GetValue
                Else
                    classref = ""
                End If
                If Not ret.RefNumber Is Nothing Then
                    refnumber = ret.RefNumber.GetValue
                Else
                    refnumber = ""
                End If

                If Not ret.DueDate Is Nothing Then
                    duedate = ret.DueDate.GetValue
                Else
                    duedate = ""
                End If

                If Not ret.ClassRef Is Nothing Then
                    classref = ret.ClassRef.FullName.GetValue
                Else
                    classref = ""
                End If
                ' BalanceRemaining is what is still owed and AppliedAmount is what payments and
                ' credits have covered; the original total is rebuilt from the two below.
                amountdue = ret.BalanceRemaining.GetValue
                ' With BalanceRemaining 60 and AppliedAmount -40, originalamount becomes 60 -
                ' (-40) = 100. A positive AppliedAmount of 40 would instead give 20.
                appliedamoutn = ret.AppliedAmount.GetValue()

                'We have an amount due and the total, subtract the total and we should have the amount paid ....
                'This is done but we have to work around a defect in the QB SDK for versions prior to QB 2005

                originalamount = amountdue - appliedamoutn

                If Not ret.Memo Is Nothing Then
                    memo = ret.Memo.GetValue
                Else
                    memo = ""
                End If

                If Not ret.ShipMethodRef Is Nothing Then
                    shipmethod = ret.ShipMethodRef.FullName.GetValue
                Else
                    shipmethod = ""
                End If

                Dim newinvoicerow As CommonTables.InvoiceRow
                newinvoicerow = invoiceDS.NewInvoiceRow

                ' Compared with the credit-memo rows, the third argument here is the applied
                ' amount. The later pair takes amountdue and the rebuilt originalamount. The
                ' literal "Invoice" is the same text that InvoiceTypes.Invoice.ToString() gives in
                ' the date-range overload.
                invoiceDS.AddInvoiceRow(customer, If(duedate = "", Nothing, CDate(duedate)), appliedamoutn, refnumber, ponumber,
                                        txndate, arAccount, txnid, classref, customer,
                                        "SUCCESS", "",
                                        memo, False, False, "",
                                        shipmethod, amountdue, originalamount, "", "Invoice")
            Next
            ' Assigning to the function name sets the return value, which is returned when the
            ' method falls through End Function.
            GetInvoices = invoiceDS
        Catch ex As Exception
            log.Error("Error getting invoices for " + filter + "value of :" + filtervalue, ex)
            Throw ex
        End Try


    End Function
    ''' <summary>
    ''' Same invoice query, limited to a transaction date range and covering paid and unpaid
    ''' invoices by default. The filter "nonpaid" adds no name or ref filter and only narrows the
    ''' result to unpaid invoices. The amount arithmetic and row layout match the unpaid-only
    ''' overload.
    ''' </summary>
    Public Overrides Function GetInvoices(ByVal filter As String, ByVal filtervalue As String, ByVal startdate As Date, ByVal enddate As Date) As _
          CommonTables.InvoiceDataTable
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        Dim customer As String
        Dim arAccount As String
        Dim originalamount As Decimal
        Dim appliedamoutn As Decimal
        Dim classref As String
        Dim ponumber As String
        Dim duedate As String
        Dim amountdue As Decimal
        Dim memo As String
        Dim refnumber As String
        Dim shipmethod As String
        Dim txndate As String
        Dim txnid As String

        Try
            Dim invoiceDS As New CommonTables.InvoiceDataTable
            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB Bill Retrieval")
            Dim msgSet As IMsgSetRequest
            Dim invos As IInvoiceQuery
            Dim respMsgSet As IMsgSetResponse
            Dim response As IResponse
            msgSet = GetLatestMsgSetRequest()
            msgSet.Attributes.OnError = ENRqOnError.roeContinue
            invos = msgSet.AppendInvoiceQueryRq
            ' psAll is set before the filter branches so that the "nonpaid" branch can overwrite
            ' it with psNotPaidOnly.
            invos.ORInvoiceQuery.InvoiceFilter.PaidStatus.SetValue(QBFC8Lib.ENPaidStatus.psAll)
            'Add Filter
            If filter.Equals("Customer") Then
                invos.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameWithChildren.SetValue(filtervalue)
            ElseIf filter.Equals("RefNumber") Then
                invos.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC8Lib.ENMatchCriterion.mcContains)
                invos.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(filtervalue)

            ElseIf filter.Equals("nonpaid") Then
                invos.ORInvoiceQuery.InvoiceFilter.PaidStatus.SetValue(QBFC8Lib.ENPaidStatus.psNotPaidOnly)
            End If
            ' The date bounds are added after any filter branch, so every filter value, including
            ' "nonpaid" and unknown ones, is limited to startdate through enddate.
            invos.ORInvoiceQuery.InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(startdate)
            invos.ORInvoiceQuery.InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(enddate)
            log.Debug(msgSet.ToXMLString)
            respMsgSet = Me.QBSessionMgr.DoRequests(msgSet)
            If respMsgSet.ResponseList Is Nothing Then
                Return invoiceDS
            End If
            log.Debug(respMsgSet.toxmlstring)
            'Unpack the Response Object
            response = respMsgSet.ResponseList.GetAt(0)

            Dim rs As IInvoiceRetList
            Dim ret As IInvoiceRet
            Dim i1 As Integer

            rs = response.Detail
            If rs Is Nothing Then Return invoiceDS
            For i1 = 0 To rs.Count - 1
                ret = rs.GetAt(i1)
                txnid = ret.TxnID.GetValue()
                arAccount = ret.ARAccountRef.FullName.GetValue()

                txndate = ret.TxnDate.GetValue

                'Get the data into a useful format and Return The info

                If Not ret.PONumber Is Nothing Then
                    ponumber = ret.PONumber.GetValue
                Else
                    ponumber = ""
                End If

                'Depending on the response any of these will work for the vendor list
                If Not ret.CustomerRef Is Nothing Then
                    customer = ret.CustomerRef.FullName.GetValue
                Else
                    customer = ""
                End If

                If Not ret.ClassRef Is Nothing Then
                    classref = ret.ClassRef.FullName.GetValue
                Else
                    classref = ""
                End If
                If Not ret.RefNumber Is Nothing Then
                    refnumber = ret.RefNumber.GetValue
                Else
                    refnumber = ""
                End If

                If Not ret.DueDate Is Nothing Then
                    duedate = ret.DueDate.GetValue
                Else
                    duedate = ""
                End If

                If Not ret.ClassRef Is Nothing Then
                    classref = ret.ClassRef.FullName.GetValue
                Else
                    classref = ""
                End If
                ' The same rebuild as the unpaid-only overload: for example, BalanceRemaining 0
                ' and AppliedAmount -100 give an originalamount of 100 for a paid invoice.
                amountdue = ret.BalanceRemaining.GetValue
                appliedamoutn = ret.AppliedAmount.GetValue()

                'We have an amount due and the total, subtract the total and we should have the amount paid ....
                'This is done but we have to work around a defect in the QB SDK for versions prior to QB 2005

                originalamount = amountdue - appliedamoutn

                If Not ret.Memo Is Nothing Then
                    memo = ret.Memo.GetValue
                Else
                    memo = ""
                End If

                If Not ret.ShipMethodRef Is Nothing Then
                    shipmethod = ret.ShipMethodRef.FullName.GetValue
                Else
                    shipmethod = ""
                End If


                ' The row layout matches the unpaid-only overload; only the type text comes from
                ' the enum.
                invoiceDS.AddInvoiceRow(customer, If(duedate = "", Nothing, CDate(duedate)), appliedamoutn, refnumber, ponumber,
                                        txndate, arAccount, txnid, classref, customer,
                                        "SUCCESS", "",
                                        memo, False, False, "",
                                        shipmethod, amountdue, originalamount, "", InvoiceTypes.Invoice.ToString())
            Next

            Return invoiceDS
        Catch ex As Exception
            log.Error("Error getting invoices for " + filter + "value of :" + filtervalue, ex)
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Queries sales receipts by customer including child entities, or by partial ref number,
    ''' within a date range, and stores them in the invoice table. The amount due is zero, the total
    ''' goes into both amount columns, and the deposit account goes into the column that invoices
    ''' fill with the A/R account. There is no StatusCode check; an empty table is returned when
    ''' there are no results.
    ''' </summary>
    Public Overrides Function GetSalesReceipts(ByVal filter As String, ByVal filtervalue As String, ByVal startdate As Date, ByVal enddate As Date) As CommonTables.InvoiceDataTable
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        Dim customer As String
        Dim depositAccount As String
        Dim originalamount As Decimal
        Dim appliedamoutn As Decimal
        Dim classref As String
        Dim ponumber As String
        Dim duedate As String
        Dim amountdue As Decimal
        Dim memo As String
        Dim refnumber As String
        Dim shipmethod As String
        Dim txndate As String
        Dim txnid As String
        Dim paymentmethod As String

        Try
            Dim invoiceDS As New CommonTables.InvoiceDataTable
            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB Bill Retrieval")
            Dim msgSet As IMsgSetRequest
            Dim salesrcpt As ISalesReceiptQuery
            Dim respMsgSet As IMsgSetResponse
            Dim response As IResponse
            msgSet = GetLatestMsgSetRequest()
            msgSet.Attributes.OnError = ENRqOnError.roeContinue
            salesrcpt = msgSet.AppendSalesReceiptQueryRq
            'Add Filter
            If filter.Equals("Customer") Then
                salesrcpt.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameWithChildren.SetValue(filtervalue)
            ElseIf filter.Equals("RefNumber") Then
                ' The ref-number match uses mcContains, as in the invoice queries, so partial
                ' numbers also match.
                salesrcpt.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC8Lib.ENMatchCriterion.mcContains)
                salesrcpt.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(filtervalue)
            End If
            salesrcpt.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(startdate)
            salesrcpt.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(enddate)
            log.Debug(msgSet.ToXMLString)
            respMsgSet = Me.QBSessionMgr.DoRequests(msgSet)
            If respMsgSet.ResponseList Is Nothing Then
                Return invoiceDS
            End If
            log.Debug(respMsgSet.toxmlstring)
            'Unpack the Response Object
            response = respMsgSet.ResponseList.GetAt(0)

            Dim rs As ISalesReceiptRetList
            Dim ret As ISalesReceiptRet
            Dim i1 As Integer

            rs = response.Detail
            If rs Is Nothing Then Return invoiceDS
            For i1 = 0 To rs.Count - 1
                ret = rs.GetAt(i1)
                txnid = ret.TxnID.GetValue()
                ' For sales receipts the deposit account name takes the ARAccount column that
                ' invoices fill with the A/R account.
                depositAccount = ret.DepositToAccountRef.FullName.GetValue()

                txndate = ret.TxnDate.GetValue

                'Get the data into a useful format and Return The info

                If Not ret.RefNumber Is Nothing Then
                    ' The receipt's RefNumber fills the PO-number slot, and it fills the
                    ' ref-number slot too, so both columns carry the same text.
                    ponumber = ret.RefNumber.GetValue
                Else
                    ponumber = ""
                End If

                'Depending on the response any of these will work for the vendor list
                If Not ret.CustomerRef Is Nothing Then
                    customer = ret.CustomerRef.FullName.GetValue
                Else
                    customer = ""
                End If

                If Not ret.ClassRef Is Nothing Then
                    classref = ret.ClassRef.FullName.GetValue
                Else
                    classref = ""
                End If
                If Not ret.RefNumber Is Nothing Then
                    refnumber = ret.RefNumber.GetValue
                Else
                    refnumber = ""
                End If

                ' When the receipt has no due date, the row gets Nothing for that column, as with
                ' the invoices.
                If Not ret.DueDate Is Nothing Then
                    duedate = ret.DueDate.GetValue
                Else
                    duedate = ""
                End If

                ' The amount due is always zero for receipts. A total of 75.50 gives amountdue 0,
                ' appliedamoutn 75.50 and originalamount 75.50.
                amountdue = Decimal.Zero
                ' The SDK's numeric total is converted with the Decimal constructor, once for each
                ' of the two amount variables.
                appliedamoutn = New Decimal(ret.TotalAmount.GetValue)
                originalamount = New Decimal(ret.TotalAmount.GetValue)

                If Not ret.PaymentMethodRef Is Nothing Then
                    paymentmethod = ret.PaymentMethodRef.FullName.GetValue
                Else
                    ' A missing payment method is passed on as Nothing rather than the empty
                    ' string used for the other optional text fields.
                    paymentmethod = Nothing
                End If

                If Not ret.Memo Is Nothing Then
                    memo = ret.Memo.GetValue
                Else
                    memo = ""
                End If

                If Not ret.ShipMethodRef Is Nothing Then
                    shipmethod = ret.ShipMethodRef.FullName.GetValue
                Else
                    shipmethod = ""
                End If

                ' Only the sales-receipt rows pass a payment method in the second-to-last
                ' argument; the other methods put an empty string there. The type is the
                ' SalesReceipt name.
                invoiceDS.AddInvoiceRow(customer, If(duedate = "", Nothing, CDate(duedate)), appliedamoutn, refnumber, ponumber,
                                        txndate, depositAccount, txnid, classref, customer,
                                        "SUCCESS", "",
                                        memo, False, False, "",
                                        shipmethod, amountdue, originalamount, paymentmethod, InvoiceTypes.SalesReceipt.ToString())
            Next

            Return invoiceDS
        Catch ex As Exception
            log.Error("Error getting invoices for " + filter + "value of :" + filtervalue, ex)
            Throw ex
        End Try

    End Function

End Class
