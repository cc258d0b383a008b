' Adds credit card charges, credit card credits, journal entries, customers and vendors to
' QuickBooks through QBFC8 request message sets, and builds cleared-status, check and item
' queries. Most operations follow one pattern: check that QBSessionMgr exists, get a fresh set
' from GetLatestMsgSetRequest, set OnError to continue, fill it with a Build…Rq method, send it
' with DoRequests, then read the first entry of the response list. Builders that call
' ClearRequests hold only their own request. BuildClearedStatusModRq, BuildCheckQueryRq and
' BuildCustomerAddRq only append, so one set can carry several requests. QBVersion is shared state
' that turns off billable status and line-item options for the Online Edition.
Imports AcctingBaseClass

Partial Public Class QBProvider
    Inherits AcctSoftBaseClass


#Region "Credit Card Transaction Import"

#Region "CC Charge"

    ''' <summary>
    ''' Turns one bank transaction row into a single CreditCardChargeAdd request. It writes either
    ''' one expense line built from the row's own fields, or one expense line per row of the XML
    ''' held in TranItems.
    ''' </summary>
    Private Sub BuildCCChargeAddRq(ByVal requestMsgSet As QBFC8Lib.IMsgSetRequest, ByRef iBankTran As VelvoTix.CommonClasses.CommonTables.BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        ' A Nothing set leaves the row untouched and sends nothing, so callers must check for
        ' themselves whether a request was built.
        If requestMsgSet Is Nothing Then Exit Sub

        ' Clears any earlier requests so that the response list's first entry belongs to this
        ' charge, which is the only entry the parsers read.
        requestMsgSet.ClearRequests()

        Dim lCCChargeAdd As QBFC8Lib.ICreditCardChargeAdd = requestMsgSet.AppendCreditCardChargeAddRq
        lCCChargeAdd.AccountRef.FullName.SetValue(iBankTran.BankAcct)
        ' VB string comparison treats Nothing and "" as equal, so the payee is set only when it is
        ' non-empty.
        If iBankTran.Payee <> Nothing Then
            lCCChargeAdd.PayeeEntityRef.FullName.SetValue(iBankTran.Payee)
        End If
        lCCChargeAdd.TxnDate.SetValue(iBankTran.TranDate)
        lCCChargeAdd.Memo.SetValue(iBankTran.Memo)
        lCCChargeAdd.RefNumber.SetValue(iBankTran.RefNo)

        ' The single-line path needs both an empty TranItems and a non-empty Account. `And`
        ' evaluates both sides, so Account.ToString runs even when TranItems has content. Any
        ' other combination goes to the itemized XML branch.
        If ((String.IsNullOrEmpty(iBankTran.TranItems)) And iBankTran.Account.ToString.Length > 0) Then
            Dim lItemAdd As QBFC8Lib.IExpenseLineAdd = lCCChargeAdd.ExpenseLineAddList.Append()
            lItemAdd.AccountRef.FullName.SetValue(iBankTran.Account)
            lItemAdd.Memo.SetValue(iBankTran.Memo)

            If Not String.IsNullOrEmpty(iBankTran.TranClass) Then
                lItemAdd.ClassRef.FullName.SetValue(iBankTran.TranClass)
            End If

            If Not String.IsNullOrEmpty(iBankTran.CustomerJob) Then
                lItemAdd.CustomerRef.FullName.SetValue(iBankTran.CustomerJob)
                ' Billable is set only for non-Online editions and only when true. A false
                ' Billable sends no status at all, unlike the credit builder, which sends
                ' notBillable.
                If Not QBVersion.Contains("QuickBooks Online Edition") AndAlso iBankTran.Billable Then
                    lItemAdd.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.billable)
                End If
            End If
            ' Negating and then taking the absolute value always gives the magnitude. For example,
            ' an Amount of -25.00 becomes 25.00, and 25.00 becomes -25.00 and then 25.00 again.
            Dim lAmount As Decimal = Decimal.Multiply(iBankTran.Amount, -1)

            If lAmount < 0 Then lAmount = -lAmount

            lItemAdd.Amount.SetValue(lAmount)
        Else
            ''Need to conver the iBankTran.TranItems to a Dataset so we can get the items from it. 
            Dim tempDS As DataSet = New DataSet()
            ' TranItems must be XML that DataSet.ReadXml can infer into at least one table. Only
            ' Tables(0) is read, and each of its rows becomes one expense line.
            Dim objXmlReader As IO.StringReader = New IO.StringReader(iBankTran.TranItems)
            tempDS.ReadXml(objXmlReader)

            ''Add a item line.


            Dim lItemAdd As QBFC8Lib.IExpenseLineAdd
            Dim lAccountName As String
            Dim lAccountIndex As Integer

            ' An empty first table produces a charge with no expense lines, and that request is
            ' still sent.
            For lAccountIndex = 0 To tempDS.Tables(0).Rows.Count - 1

                lItemAdd = lCCChargeAdd.ExpenseLineAddList.Append()

                ' Each string field in the item XML is passed through XmlConvert.DecodeName, which
                ' reverses XML name escaping, such as _x0020_ for a space, before the value
                ' reaches QuickBooks.
                lAccountName = System.Xml.XmlConvert.DecodeName(tempDS.Tables(0).Rows(lAccountIndex)("Account"))

                lItemAdd.AccountRef.FullName.SetValue(lAccountName)

                ' The CustomerJob, Memo and TranClass columns are optional per row. An empty value
                ' leaves the matching QBFC field unset, so the line falls back to QuickBooks
                ' defaults.
                If Not (tempDS.Tables(0).Rows(lAccountIndex)("CustomerJob") Is Nothing) AndAlso Not String.IsNullOrEmpty(tempDS.Tables(0).Rows(lAccountIndex)("CustomerJob").ToString()) Then
                    lAccountName = System.Xml.XmlConvert.DecodeName(tempDS.Tables(0).Rows(lAccountIndex)("CustomerJob"))
                    lItemAdd.CustomerRef.FullName.SetValue(lAccountName)

                    If Not QBVersion.Contains("QuickBooks Online Edition") Then
                        If Not tempDS.Tables(0).Rows(lAccountIndex)("Billable") Is Nothing Then

                            ' Only the exact text "True" marks the line billable. Any other value,
                            ' such as "true" or "1", sends notBillable.
                            If tempDS.Tables(0).Rows(lAccountIndex)("Billable").ToString.Equals("True") Then
                                lItemAdd.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.billable)
                            Else
                                lItemAdd.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.notBillable)
                            End If

                        End If
                    End If
                End If

                If Not (tempDS.Tables(0).Rows(lAccountIndex)("Memo") Is Nothing) AndAlso Not String.IsNullOrEmpty(tempDS.Tables(0).Rows(lAccountIndex)("Memo").ToString()) Then
                    lAccountName = System.Xml.XmlConvert.DecodeName(tempDS.Tables(0).Rows(lAccountIndex)("Memo"))
                    lItemAdd.Memo.SetValue(lAccountName)
                End If

                If Not (tempDS.Tables(0).Rows(lAccountIndex)("TranClass") Is Nothing) AndAlso Not String.IsNullOrEmpty(tempDS.Tables(0).Rows(lAccountIndex)("TranClass").ToString()) Then
                    lAccountName = System.Xml.XmlConvert.DecodeName(tempDS.Tables(0).Rows(lAccountIndex)("TranClass"))
                    lItemAdd.ClassRef.FullName.SetValue(lAccountName)
                End If

                ' DecodeName returns a string, which VB converts implicitly to Decimal here. The
                ' Amount column therefore has to hold numeric text.
                Dim lAmount As Decimal = System.Xml.XmlConvert.DecodeName(tempDS.Tables(0).Rows(lAccountIndex)("Amount"))

                lAmount = Decimal.Multiply(lAmount, 1)

                ' The absolute value is stored, so the sign in the XML never decides the
                ' direction; the transaction type chosen by the caller does.
                If lAmount < 0 Then lAmount = -lAmount

                lItemAdd.Amount.SetValue(lAmount)
            Next

        End If

        ' IsTaxIncluded is written only when true. When false the field is left out and QuickBooks
        ' applies its own default.
        If iIncludeVAT Then
            lCCChargeAdd.IsTaxIncluded.SetValue(iIncludeVAT)
        End If


    End Sub

#End Region

#Region "CC Credit"

    ''' <summary>
    ''' Sends one credit card credit and records the outcome on the row through ParseRspStatus. It
    ''' throws ConnectionFailure before building anything when no session manager exists.
    ''' </summary>
    Private Sub AddCCCredit(ByRef iBankTran As VelvoTix.CommonClasses.CommonTables.BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

        If QBSessionMgr Is Nothing Then Throw New AcctSoftCommon.ConnectionFailure
        Dim lRequestMsgSet As QBFC8Lib.IMsgSetRequest
        Dim lResponseMsgSet As QBFC8Lib.IMsgSetResponse
        lRequestMsgSet = GetLatestMsgSetRequest()

        ' With roeContinue, QuickBooks still returns a response when the request fails. The status
        ' code then carries the failure, so it reaches ParseRspStatus instead of being lost.
        lRequestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue

        BuildCCCreditAddRq(lRequestMsgSet, iBankTran, iIncludeVAT)
        log.Debug(lRequestMsgSet.ToXMLString)

        lResponseMsgSet = QBSessionMgr.DoRequests(lRequestMsgSet)
        log.Debug(lResponseMsgSet.ToXMLString)


        ' The row is passed ByRef so ParseRspStatus can write the outcome back onto the caller's
        ' transaction row.
        ParseRspStatus(lResponseMsgSet, iBankTran)
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' Mirrors BuildCCChargeAddRq but appends a CreditCardCreditAdd. In the single-line path the
    ''' amount is not negated first, and notBillable is sent explicitly.
    ''' </summary>
    Private Sub BuildCCCreditAddRq(ByVal requestMsgSet As QBFC8Lib.IMsgSetRequest, ByRef iBankTran As VelvoTix.CommonClasses.CommonTables.BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If requestMsgSet Is Nothing Then Exit Sub

        requestMsgSet.ClearRequests()

        Dim lCCCreditAdd As QBFC8Lib.ICreditCardCreditAdd = requestMsgSet.AppendCreditCardCreditAddRq()

        lCCCreditAdd.AccountRef.FullName.SetValue(iBankTran.BankAcct)
        If iBankTran.Payee <> Nothing Then
            lCCCreditAdd.PayeeEntityRef.FullName.SetValue(iBankTran.Payee)
        End If
        lCCCreditAdd.TxnDate.SetValue(iBankTran.TranDate)
        lCCCreditAdd.Memo.SetValue(iBankTran.Memo)
        lCCCreditAdd.RefNumber.SetValue(iBankTran.RefNo)

        If ((String.IsNullOrEmpty(iBankTran.TranItems)) And iBankTran.Account.ToString.Length > 0) Then
            Dim lItemAdd As QBFC8Lib.IExpenseLineAdd = lCCCreditAdd.ExpenseLineAddList.Append()
            lItemAdd.AccountRef.FullName.SetValue(iBankTran.Account)
            lItemAdd.Memo.SetValue(iBankTran.Memo)

            If Not String.IsNullOrEmpty(iBankTran.TranClass) Then
                lItemAdd.ClassRef.FullName.SetValue(iBankTran.TranClass)
            End If
            If Not String.IsNullOrEmpty(iBankTran.CustomerJob) Then
                lItemAdd.CustomerRef.FullName.SetValue(iBankTran.CustomerJob)
                ' For non-Online editions the billable status is always written on this path, as
                ' billable or notBillable depending on the row's Billable flag.
                If Not QBVersion.Contains("QuickBooks Online Edition") Then
                    If iBankTran.Billable Then
                        lItemAdd.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.billable)
                    Else
                        lItemAdd.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.notBillable)
                    End If
                End If
            End If
            ' Multiplying by 1 leaves the value unchanged, and the absolute value makes -40.00 and
            ' 40.00 both send 40.00.
            Dim lAmount As Decimal = iBankTran.Amount
            lAmount = Decimal.Multiply(lAmount, 1)

            If lAmount < 0 Then lAmount = -lAmount

            lItemAdd.Amount.SetValue(lAmount)
        Else
            ''Need to conver the iBankTran.TranItems to a Dataset so we can get the items from it. 
            Dim tempDS As DataSet = New DataSet()
            Dim objXmlReader As IO.StringReader = New IO.StringReader(iBankTran.TranItems)
            tempDS.ReadXml(objXmlReader)

            ''Add a item line.


            Dim lItemAdd As QBFC8Lib.IExpenseLineAdd
            Dim lAccountName As String
            Dim lAccountIndex As Integer

            For lAccountIndex = 0 To tempDS.Tables(0).Rows.Count - 1

                lItemAdd = lCCCreditAdd.ExpenseLineAddList.Append()

                ' The itemized branch is identical to the charge builder's. The same XML column
                ' names are expected: Account, CustomerJob, Billable, Memo, TranClass and Amount.
                lAccountName = System.Xml.XmlConvert.DecodeName(tempDS.Tables(0).Rows(lAccountIndex)("Account"))

                lItemAdd.AccountRef.FullName.SetValue(lAccountName)

                If Not (tempDS.Tables(0).Rows(lAccountIndex)("CustomerJob") Is Nothing) AndAlso Not String.IsNullOrEmpty(tempDS.Tables(0).Rows(lAccountIndex)("CustomerJob").ToString()) Then
                    lAccountName = System.Xml.XmlConvert.DecodeName(tempDS.Tables(0).Rows(lAccountIndex)("CustomerJob"))
                    lItemAdd.CustomerRef.FullName.SetValue(lAccountName)

                    If Not QBVersion.Contains("QuickBooks Online Edition") Then
                        If Not tempDS.Tables(0).Rows(lAccountIndex)("Billable") Is Nothing Then

                            If tempDS.Tables(0).Rows(lAccountIndex)("Billable").ToString.Equals("True") Then
                                lItemAdd.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.billable)
                            Else
                                lItemAdd.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.notBillable)
                            End If

                        End If
                    End If
                End If

                If Not (tempDS.Tables(0).Rows(lAccountIndex)("Memo") Is Nothing) AndAlso Not String.IsNullOrEmpty(tempDS.Tables(0).Rows(lAccountIndex)("Memo").ToString()) Then
                    lAccountName = System.Xml.XmlConvert.DecodeName(tempDS.Tables(0).Rows(lAccountIndex)("Memo"))
                    lItemAdd.Memo.SetValue(lAccountName)
                End If

                If Not (tempDS.Tables(0).Rows(lAccountIndex)("TranClass") Is Nothing) AndAlso Not String.IsNullOrEmpty(tempDS.Tables(0).Rows(lAccountIndex)("TranClass").ToString()) Then
                    lAccountName = System.Xml.XmlConvert.DecodeName(tempDS.Tables(0).Rows(lAccountIndex)("TranClass"))
                    lItemAdd.ClassRef.FullName.SetValue(lAccountName)
                End If

                ' As in the charge builder, Amount is text converted to Decimal. Its sign is
                ' dropped, so credits of -12.50 and 12.50 both post 12.50.
                Dim lAmount As Decimal = System.Xml.XmlConvert.DecodeName(tempDS.Tables(0).Rows(lAccountIndex)("Amount"))

                lAmount = Decimal.Multiply(lAmount, 1)

                If lAmount < 0 Then lAmount = -lAmount

                lItemAdd.Amount.SetValue(lAmount)
            Next

        End If

        ' The VAT flag is applied only when true, the same rule as for charges.
        If iIncludeVAT Then
            lCCCreditAdd.IsTaxIncluded.SetValue(iIncludeVAT)
        End If

        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

    End Sub

#End Region

    ''' <summary>
    ''' Add the actual credit card transaction to Quickbooks
    ''' </summary>
    ''' <param name="iBankTran"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InsertCreditCardTransaction(ByRef iBankTran As VelvoTix.CommonClasses.CommonTables.BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

        Try
            ' The connection check runs inside the Try, so a missing session is logged by the
            ' Catch below before it is rethrown.
            If QBSessionMgr Is Nothing Then Throw New AcctSoftCommon.ConnectionFailure

            ''''''Truncate the refno to 11 digits
            If Not (iBankTran.RefNo Is Nothing) AndAlso iBankTran.RefNo.Length > 11 Then
                ' Keeps the last 11 characters. For example, "ABC123456789012" (15 characters)
                ' gives Substring(4, 11) = "23456789012". The change is made on the ByRef row
                ' itself, so the caller sees the shortened RefNo.
                iBankTran.RefNo = iBankTran.RefNo.Substring(iBankTran.RefNo.Length - 11, 11)
            End If

            ' Only the three exact TranType strings are dispatched; any other value, including
            ' different casing, throws InvalidBankTransactionException. Bill Payment ignores
            ' iIncludeVAT.
            Select Case iBankTran.TranType
                Case "CC"
                    AddCCCharge(iBankTran, iIncludeVAT)
                Case "CC Credit"
                    AddCCCredit(iBankTran, iIncludeVAT)
                Case "Bill Payment"
                    AddCCBillPayment(iBankTran)
                Case Else
                    Throw New AcctSoftCommon.InvalidBankTransactionException("Invalid Transaction Type")
            End Select

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

        Catch ex As Exception
            log.Error(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub


#End Region

#Region "Check Transactions"

#Region "Add/Mod"

    ''' <summary>
    ''' Reads only the first response. A zero status code sets Status to "Imported"; any other code
    ''' sets Status to "Error" and copies QuickBooks' message into Msg.
    ''' </summary>
    Private Sub ParsePmtDepositAddRs(ByVal responseMsgSet As QBFC8Lib.IMsgSetResponse, ByRef lBankTran As DataRowView)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If responseMsgSet Is Nothing Then Exit Sub
        Dim responseList As QBFC8Lib.IResponseList = responseMsgSet.ResponseList
        If responseList Is Nothing Then Exit Sub

        ' GetAt(0) assumes at least one response, which holds when the set carried one request.
        If (responseList.GetAt(0).StatusCode = 0) Then
            lBankTran.Item("Status") = "Imported"
        Else
            lBankTran.Item("Status") = "Error"
            lBankTran.Item("Msg") = responseList.GetAt(0).StatusMessage
        End If
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub


#End Region

#Region "Marked As Cleared"
    ''' <summary>
    ''' Appends a ClearedStatusMod for one transaction ID without clearing the set. Repeated calls
    ''' therefore batch several status changes into one DoRequests.
    ''' </summary>
    Public Sub BuildClearedStatusModRq(ByVal requestMsgSet As QBFC8Lib.IMsgSetRequest, ByVal iTranID As String, ByVal iClearStat As QBFC8Lib.ENClearedStatus)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If requestMsgSet Is Nothing Then Exit Sub

        Dim lClearStatusMod As QBFC8Lib.IClearedStatusMod = requestMsgSet.AppendClearedStatusModRq()
        lClearStatusMod.TxnID.SetValue(iTranID)
        lClearStatusMod.ClearedStatus.SetValue(iClearStat)
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub


    ''' <summary>
    ''' Reports success with the text "Marked As Cleared". On failure, QuickBooks' status message
    ''' itself is written into Status, not a fixed "Error".
    ''' </summary>
    Private Sub ParseClearedStatusModRs(ByVal responseMsgSet As QBFC8Lib.IMsgSetResponse, ByRef lBankTran As DataRowView)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If responseMsgSet Is Nothing Then Exit Sub
        Dim responseList As QBFC8Lib.IResponseList = responseMsgSet.ResponseList
        If responseList Is Nothing Then Exit Sub

        If (responseList.GetAt(0).StatusCode = 0) Then
            lBankTran.Item("Status") = "Marked As Cleared"
        Else
            lBankTran.Item("Status") = responseList.GetAt(0).StatusMessage
        End If
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub


#End Region


#End Region

#Region "Manual Connection Detection"


    ''' <summary>
    ''' Appends a check query limited to an inclusive date range and a single account full name,
    ''' without clearing requests already in the set.
    ''' </summary>
    Private Sub BuildCheckQueryRq(ByVal requestMsgSet As QBFC8Lib.IMsgSetRequest, ByVal lBank As String, ByVal lStartDate As DateTime, ByVal lEndDate As DateTime)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If requestMsgSet Is Nothing Then Exit Sub


        Dim checkQuery As QBFC8Lib.ICheckQuery = requestMsgSet.AppendCheckQueryRq()

        ' Both ends of the range go through the same TxnDateFilter, so lStartDate and lEndDate
        ' must describe one window; QBFC accepts only one date-filter form per query.
        checkQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(lStartDate)

        checkQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(lEndDate)

        checkQuery.ORTxnQuery.TxnFilter.AccountFilter.ORAccountFilter.FullNameList.Add(lBank)

        ' Uses exact equality on QBVersion, whereas the builders above use Contains. Line items
        ' are requested for any version string that is not exactly "QuickBooks Online Edition".
        If Not QBVersion.Equals("QuickBooks Online Edition") Then checkQuery.IncludeLineItems.SetValue(True)
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub

#End Region

#Region "Receipts"




#End Region

#Region "Journal Entry Import"

#Region "Add/Mod"
    ''' <summary>
    ''' Adds a Journal Entry to the Accountingy Software
    ''' </summary>
    ''' <param name="journalentry">Collection of fields in the CommonTables.JournalEntry</param>
    ''' <param name="journallines">Collection of fields in the CommonTables.JournalLines</param>
    ''' <remarks>Once a journal entry is added or modified in the accounting 
    ''' software it can then be retrieved and stored within the 
    ''' PeldaVio repository by searching for the entry or entries 
    ''' that have been modified since a specific date.
    ''' 
    '''          Command Used:
    '''              JournalEntryAdd(journalentry, journallines)
    ''' </remarks>
    Public Overrides Sub AddJournalEntry(ByRef journalentry As VelvoTix.CommonClasses.CommonTables.JournalEntryRow, ByVal journallines As VelvoTix.CommonClasses.CommonTables.JournalLineDataTable)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

        Try
            ' Unlike the credit card path, failures here are raised as exceptions and not written
            ' to a row, so callers must catch them.
            If QBSessionMgr Is Nothing Then Throw New AcctSoftCommon.ConnectionFailure
            Dim lRequestMsgSet As QBFC8Lib.IMsgSetRequest = GetLatestMsgSetRequest()
            lRequestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue

            BuildJournalEntryAddRq(lRequestMsgSet, journalentry, journallines)
            log.Debug(lRequestMsgSet.ToXMLString)

            Dim lResponseMsgSet As QBFC8Lib.IMsgSetResponse = QBSessionMgr.DoRequests(lRequestMsgSet)


            log.Debug(lResponseMsgSet.ToXMLString)

            ''''''Throw an exception if no response is received back
            Dim responseList As QBFC8Lib.IResponseList = lResponseMsgSet.ResponseList
            ' An empty response list and a non-zero status code both become exceptions carrying
            ' QuickBooks' message. The Catch logs each one and rethrows it.
            If responseList Is Nothing Then Throw New Exception("QuickBooks returned no reponse")

            If (responseList.GetAt(0).StatusCode <> 0) Then
                Throw New Exception(responseList.GetAt(0).StatusMessage)
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Catch ex As Exception
            log.Error("Error adding Journal Entry: ", ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds an IMsgSetRequest XML for Inserting a new Journal Entry into QBFC
    ''' </summary>
    ''' <param name="requestMsgSet">IMsgSetRequest</param>
    ''' <param name="journalentry">CommonTables.JournalEntryRow</param>
    ''' <param name="journallines">CommonTables.JournalLineDataTable</param>
    ''' <remarks></remarks>
    Public Sub BuildJournalEntryAddRq(ByVal requestMsgSet As QBFC8Lib.IMsgSetRequest, ByRef journalentry As VelvoTix.CommonClasses.CommonTables.JournalEntryRow, ByVal journallines As VelvoTix.CommonClasses.CommonTables.JournalLineDataTable)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If requestMsgSet Is Nothing Then Exit Sub
        ' Clears the set so that the journal entry is its first and only request, which
        ' AddJournalEntry relies on when it reads GetAt(0).
        requestMsgSet.ClearRequests()
        Dim lJournalEntryAdd As QBFC8Lib.IJournalEntryAdd
        lJournalEntryAdd = requestMsgSet.AppendJournalEntryAddRq()
        ' RefNumber is optional, while TxnDate is always sent.
        If Not String.IsNullOrEmpty(journalentry.RefNumber) Then lJournalEntryAdd.RefNumber.SetValue(journalentry.RefNumber)
        lJournalEntryAdd.TxnDate.SetValue(journalentry.TxnDate)

        Dim lORJournalLine As QBFC8Lib.IORJournalLine
        Dim lJournalLineRow As VelvoTix.CommonClasses.CommonTables.JournalLineRow
        ' Each JournalLineRow becomes one OR line, either debit or credit, never both. QuickBooks
        ' requires the debits and credits to balance, and nothing here checks that.
        For Each lJournalLineRow In journallines
            lORJournalLine = lJournalEntryAdd.ORJournalLineList.Append()

            ' A non-zero DebitAmount makes a debit line. Otherwise the row is sent as a credit
            ' using CreditAmount. For example, Debit 0 with Credit 50 gives a credit line of 50,
            ' and Debit 0 with Credit 0 gives a credit line of 0.
            If lJournalLineRow.DebitAmount <> 0 Then
                lORJournalLine.JournalDebitLine.AccountRef.FullName.SetValue(lJournalLineRow.AccountRef)
                lORJournalLine.JournalDebitLine.Amount.SetValue(lJournalLineRow.DebitAmount)
                If Not String.IsNullOrEmpty(lJournalLineRow.Memo.Trim) Then lORJournalLine.JournalDebitLine.Memo.SetValue(lJournalLineRow.Memo)
                If Not String.IsNullOrEmpty(lJournalLineRow.EntityRef.Trim) Then lORJournalLine.JournalDebitLine.EntityRef.FullName.SetValue(lJournalLineRow.EntityRef)
                If Not String.IsNullOrEmpty(lJournalLineRow.ClassRef.Trim) Then lORJournalLine.JournalDebitLine.ClassRef.FullName.SetValue(lJournalLineRow.ClassRef)
                If Not String.IsNullOrEmpty(lJournalLineRow.CustomerRef.Trim) Then
                    ' CustomerRef writes into the same EntityRef field as the line above, so when
                    ' both are present the customer replaces the entity.
                    lORJournalLine.JournalDebitLine.EntityRef.FullName.SetValue(lJournalLineRow.CustomerRef.Trim)
                    If lJournalLineRow.Billable Then lORJournalLine.JournalDebitLine.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.billable)
                End If
            Else
                ' The credit branch trims AccountRef and Memo, and the debit branch sends them
                ' untrimmed. The two sides can therefore send different text for the same input.
                lORJournalLine.JournalCreditLine.AccountRef.FullName.SetValue(lJournalLineRow.AccountRef.Trim)
                lORJournalLine.JournalCreditLine.Amount.SetValue(lJournalLineRow.CreditAmount)
                If Not String.IsNullOrEmpty(lJournalLineRow.Memo.Trim) Then lORJournalLine.JournalCreditLine.Memo.SetValue(lJournalLineRow.Memo.Trim)
                If Not String.IsNullOrEmpty(lJournalLineRow.EntityRef.Trim) Then lORJournalLine.JournalCreditLine.EntityRef.FullName.SetValue(lJournalLineRow.EntityRef)
                If Not String.IsNullOrEmpty(lJournalLineRow.ClassRef.Trim) Then lORJournalLine.JournalCreditLine.ClassRef.FullName.SetValue(lJournalLineRow.ClassRef)
                If Not String.IsNullOrEmpty(lJournalLineRow.CustomerRef.Trim) Then
                    lORJournalLine.JournalCreditLine.EntityRef.FullName.SetValue(lJournalLineRow.CustomerRef)
                    If lJournalLineRow.Billable Then lORJournalLine.JournalCreditLine.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.billable)
                End If
            End If
        Next
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub


    ''' <summary>
    ''' Writes "Marked As Cleared" on success and QuickBooks' status message on failure, the same
    ''' texts as ParseClearedStatusModRs.
    ''' </summary>
    Private Sub ParseJournalAddRs(ByVal responseMsgSet As QBFC8Lib.IMsgSetResponse, ByRef lBankTran As DataRowView)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If responseMsgSet Is Nothing Then Exit Sub
        Dim responseList As QBFC8Lib.IResponseList = responseMsgSet.ResponseList
        If responseList Is Nothing Then Exit Sub

        If (responseList.GetAt(0).StatusCode = 0) Then
            lBankTran.Item("Status") = "Marked As Cleared"
        Else
            lBankTran.Item("Status") = responseList.GetAt(0).StatusMessage
        End If
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub

#End Region

#End Region

#Region "Item Import"

#Region "Item Retrieval"

    ''' <summary>
    ''' Returns the active items as a ComboDisplayDataTable built by ParseItemResponse from the
    ''' first response. It returns Nothing when QuickBooks sends no response list.
    ''' </summary>
    Public Overrides Function GetItems() As VelvoTix.CommonClasses.CommonTables.ComboDisplayDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try
            If QBSessionMgr Is Nothing Then Throw New Exception("Connection to QB required for QB Get Items retrieval")
            Dim lRequestMsgSet As QBFC8Lib.IMsgSetRequest = GetLatestMsgSetRequest()
            lRequestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue

            Dim itemQuery As QBFC8Lib.IItemQuery = lRequestMsgSet.AppendItemQueryRq()
            ' ActiveStatus is limited to asActiveOnly, so inactive items never reach the returned
            ' table.
            itemQuery.ORListQuery.ListFilter.ActiveStatus.SetValue(QBFC8Lib.ENActiveStatus.asActiveOnly)

            log.Debug(lRequestMsgSet.ToXMLString)

            '''''''' Process the request and get the response message.
            Dim lResponseMsgSet As QBFC8Lib.IMsgSetResponse = QBSessionMgr.DoRequests(lRequestMsgSet)

            ' The missing-list case returns Nothing without logging the response or the exit, so
            ' callers must handle a Nothing table.
            If lResponseMsgSet.ResponseList Is Nothing Then
                Return Nothing
            End If

            log.Debug(lResponseMsgSet.ToXMLString)

            Dim lResponse1 As QBFC8Lib.IResponse = lResponseMsgSet.ResponseList.GetAt(0)


            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return ParseItemResponse(lResponse1)

        Catch ex As Exception
            log.Error(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Function

#End Region

#End Region

#Region "Customer/Employee Import"

    ''' <summary>
    ''' Adds one customer and, on success, copies Sublevel, AccountNumber and a computed DisplayName
    ''' back onto the ByRef row. A Nothing response set or a non-zero status returns False and does
    ''' not throw.
    ''' </summary>
    Public Overrides Function AddCustomer(ByRef iCustomer As VelvoTix.CommonClasses.CommonTables.CustomersRow) As Boolean
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try

            ' `QBSessionMgr Is Nothing = False` reads as "a session manager exists". The Else
            ' branch throws ConnectionFailure, which the Catch logs and rethrows.
            If QBSessionMgr Is Nothing = False Then

                Dim requestMsgSet As QBFC8Lib.IMsgSetRequest = GetLatestMsgSetRequest()
                requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue

                BuildCustomerAddRq(requestMsgSet, iCustomer)
                log.Debug(requestMsgSet)

                Dim lresponseMsgSet As QBFC8Lib.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
                If lresponseMsgSet Is Nothing Then Return False
                log.Debug(lresponseMsgSet)

                Dim lresponseList As QBFC8Lib.IResponseList = lresponseMsgSet.ResponseList

                If lresponseList.GetAt(0).StatusCode <> 0 Then Return False

                Dim lCustomer As QBFC8Lib.ICustomerRet = lresponseList.GetAt(0).Detail
                ' The reply's Detail is treated as ICustomerRet. SubLevel is taken from
                ' QuickBooks, so a job created under a parent gets its real nesting depth.
                iCustomer.SubLevel = lCustomer.Sublevel.GetValue
                ' AccountNumber is absent from the reply when none was stored. The row then gets
                ' "" rather than a null.
                If lCustomer.AccountNumber Is Nothing Then
                    iCustomer.AccountNumber = ""
                Else
                    iCustomer.AccountNumber = lCustomer.AccountNumber.GetValue
                End If
                ' DisplayName is built only after SubLevel is set, because CreateDisplayName
                ' receives that level along with the name and the "Customer" kind.
                iCustomer.DisplayName = AcctSoftBaseClass.CreateDisplayName(iCustomer.Name, iCustomer.SubLevel, "Customer")

                Return True
            Else
                ''''''Throw connection failed exception
                Throw New AcctSoftCommon.ConnectionFailure
            End If


        Catch ex As Exception
            log.Error(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Function

#Region "Customer Add/Mod"

    ''' <summary>
    ''' Builds the IMsgSetRequest for a CustomerAdd
    ''' </summary>
    ''' <param name="requestMsgSet">IMsgSetRequest Object</param>
    ''' <param name="iCustomer">CommonTables.Customer Object</param>
    ''' <remarks></remarks>
    Private Sub BuildCustomerAddRq(ByRef requestMsgSet As QBFC8Lib.IMsgSetRequest, ByVal iCustomer As VelvoTix.CommonClasses.CommonTables.CustomersRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If requestMsgSet Is Nothing Then Exit Sub

        ' Appends without clearing, so AddCustomer depends on having received a fresh set from
        ' GetLatestMsgSetRequest.
        Dim customerAdd As QBFC8Lib.ICustomerAdd = requestMsgSet.AppendCustomerAddRq()
        customerAdd.Name.SetValue(iCustomer.Name)
        ' A parent is derived only when FullName differs from Name and contains it. `And`
        ' evaluates both tests.
        If Not iCustomer.FullName.Equals(iCustomer.Name) And iCustomer.FullName.Contains(iCustomer.Name) Then
            ' Removes the last Name.Length + 1 characters, meaning the name plus its separator.
            ' For example, FullName "Acme:Job1" with Name "Job1" removes 5 characters starting at
            ' index 9 - 4 - 1 = 4, which leaves "Acme" as the ParentRef.
            Dim lParent As String = iCustomer.FullName.Remove(iCustomer.FullName.Length - iCustomer.Name.Length - 1, iCustomer.Name.Length + 1)
            customerAdd.ParentRef.FullName.SetValue(lParent)
        End If
        ' Each optional field is sent only when non-empty, so blank columns never overwrite
        ' QuickBooks defaults.
        If Not String.IsNullOrEmpty(iCustomer.AccountNumber) Then customerAdd.AccountNumber.SetValue(iCustomer.AccountNumber)

        If Not String.IsNullOrEmpty(iCustomer.Company) Then customerAdd.CompanyName.SetValue(iCustomer.Company)
        If Not String.IsNullOrEmpty(iCustomer.Email) Then customerAdd.Email.SetValue(iCustomer.Email)
        If Not String.IsNullOrEmpty(iCustomer.Phone) Then customerAdd.Phone.SetValue(iCustomer.Phone)
        If Not String.IsNullOrEmpty(iCustomer.BillAddr1) Then customerAdd.BillAddress.Addr1.SetValue(iCustomer.BillAddr1)
        If Not String.IsNullOrEmpty(iCustomer.BillAddr2) Then customerAdd.BillAddress.Addr2.SetValue(iCustomer.BillAddr2)
        If Not String.IsNullOrEmpty(iCustomer.BillCity) Then customerAdd.BillAddress.City.SetValue(iCustomer.BillCity)
        If Not String.IsNullOrEmpty(iCustomer.BillState) Then customerAdd.BillAddress.State.SetValue(iCustomer.BillState)
        If Not String.IsNullOrEmpty(iCustomer.BillPostalCode) Then customerAdd.BillAddress.PostalCode.SetValue(iCustomer.BillPostalCode)
        If Not String.IsNullOrEmpty(iCustomer.Country) Then customerAdd.BillAddress.Country.SetValue(iCustomer.Country)

        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub

#End Region


#End Region

#Region "Vendor Mod"

#Region "Data Processing"


#Region "Add/Mod"

    ''' <summary>
    ''' Adds one vendor and updates the ByRef row. A Nothing response set returns False, while an
    ''' empty response list or an error status throws, unlike AddCustomer, which returns False for
    ''' an error status.
    ''' </summary>
    Public Overrides Function AddVendor(ByRef iVendor As VelvoTix.CommonClasses.CommonTables.VendorsRow) As Boolean
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try

            If QBSessionMgr Is Nothing = False Then

                Dim requestMsgSet As QBFC8Lib.IMsgSetRequest = GetLatestMsgSetRequest()
                requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue

                BuildVendorAddRq(requestMsgSet, iVendor)
                log.Debug(requestMsgSet.ToXMLString)

                Dim responseMsgSet As QBFC8Lib.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
                If responseMsgSet Is Nothing Then Return False
                log.Debug(responseMsgSet.ToXMLString)

                Dim responseList As QBFC8Lib.IResponseList = responseMsgSet.ResponseList

                If responseList Is Nothing Then Throw New Exception("QuickBooks did not respond to your vendor add request.")

                If responseList.GetAt(0).StatusCode <> 0 Then Throw New Exception(responseList.GetAt(0).StatusMessage)

                Dim lVendor As QBFC8Lib.IVendorRet = responseList.GetAt(0).Detail
                ' SubLevel is fixed at 0 and not read from the reply, so every vendor display name
                ' is built as top level.
                iVendor.SubLevel = 0
                If lVendor.AccountNumber Is Nothing Then
                    iVendor.AccountNumber = ""
                Else
                    iVendor.AccountNumber = lVendor.AccountNumber.GetValue
                End If
                ' Returns True only after AccountNumber and DisplayName have been written back
                ' onto the row.
                iVendor.DisplayName = AcctSoftBaseClass.CreateDisplayName(iVendor.Name, iVendor.SubLevel, "Vendor")

            Else
                Throw New AcctSoftCommon.ConnectionFailure
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return True
        Catch ex As Exception
            log.Error(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Function

#End Region

#End Region
#End Region

End Class
