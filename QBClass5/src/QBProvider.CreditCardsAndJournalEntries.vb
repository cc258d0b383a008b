' Turns bank, credit card, journal and customer rows into QBFC request message sets, sends them
' through the session manager and reads back the status of the first response. Credit card
' transactions enter at InsertCreditCardTransaction, which trims the reference number and picks
' the charge or credit path by transaction type. Each Build...Rq method fills a request set
' obtained from GetLatestMsgSetRequest; its caller logs the set, runs DoRequests and parses the
' reply. Builders that call ClearRequests send one request per set, while the cleared-status,
' check and deposit query builders append to whatever the set already holds, so those can be
' batched. Each Overrides entry point throws before building anything when QBSessionMgr is
' Nothing.
Option Explicit On

Imports Interop.QBFC5
Imports System.Reflection
Imports AcctingBaseClass
Imports System.Xml
Imports System.IO
Imports log4net

Partial Public Class QBProvider
    Inherits AcctingBaseClass.AcctSoftBaseClass

#Region " Credit Card Buy and Return functions"

    ''' <summary>
    ''' Fills a credit card charge request from a bank transaction row. Expense lines come either
    ''' from the row's own Account, TranClass, CustomerJob and Amount fields, or from the XML table
    ''' stored in TranItems, with one line per table row. Amounts are always sent as positive
    ''' doubles, so the sign on the row does not decide between charge and credit; TranType in
    ''' InsertCreditCardTransaction does that.
    ''' </summary>
    Private Sub BuildCCChargeAddRq(ByVal requestMsgSet As IMsgSetRequest, ByRef iBankTran As VelvoTix.CommonClasses.CommonTables.BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        ' A missing request set is ignored silently: nothing is appended and no error is raised.
        If requestMsgSet Is Nothing Then
            Return
        End If
        ' Clearing drops any requests left in the reused set, so the send that follows carries
        ' only this charge.
        requestMsgSet.ClearRequests()
        Dim CcChargeAdd As ICreditCardChargeAdd
        CcChargeAdd = requestMsgSet.AppendCreditCardChargeAddRq
        CcChargeAdd.AccountRef.FullName.SetValue(iBankTran.BankAcct)
        ' Payee is optional, and comparing a string with Nothing in Visual Basic treats an empty
        ' string as equal, so both leave PayeeEntityRef unset.
        If iBankTran.Payee <> Nothing Then
            CcChargeAdd.PayeeEntityRef.FullName.SetValue(iBankTran.Payee)
        End If
        CcChargeAdd.TxnDate.SetValue(iBankTran.TranDate)
        CcChargeAdd.Memo.SetValue(iBankTran.Memo)
        CcChargeAdd.RefNumber.SetValue(iBankTran.RefNo)
        Dim ExpLineAdd As IExpenseLineAdd
        ' The single-line path is taken only when TranItems is empty and Account has text. Because
        ' And evaluates both sides, Account.ToString runs even when TranItems is filled. Any other
        ' combination, including an empty Account, goes to the XML path below.
        If String.IsNullOrEmpty(iBankTran.TranItems) And iBankTran.Account.ToString.Length > 0 Then
            'iBankTran.Account.ToString.Length = 0 is a batch entry related to the bank transaction
            'that does not affect the bank balance
            ExpLineAdd = CcChargeAdd.ExpenseLineAddList.Append
            ExpLineAdd.AccountRef.FullName.SetValue(iBankTran.Account)
            ExpLineAdd.Memo.SetValue(iBankTran.Memo)
            If String.IsNullOrEmpty(iBankTran.TranClass) = False Then
                ExpLineAdd.ClassRef.FullName.SetValue(iBankTran.TranClass)
            End If
            If Not String.IsNullOrEmpty(iBankTran.CustomerJob) Then
                ExpLineAdd.CustomerRef.FullName.SetValue(iBankTran.CustomerJob)
                ' Billable status is only written once a customer is set; without CustomerJob the
                ' line carries no billable status.
                If iBankTran.Billable = True Then
                    ExpLineAdd.BillableStatus.SetValue(ENBillableStatus.billable)
                Else
                    ExpLineAdd.BillableStatus.SetValue(ENBillableStatus.notBillable)
                End If
            End If
            ' Example: a row Amount of -25.50 becomes 25.50 and is sent as the double 25.5.
            Dim iAmount As Decimal = iBankTran.Amount
            If iAmount < 0 Then iAmount = -iAmount
            ExpLineAdd.Amount.SetValue(decimal.ToDouble(iAmount))
        Else
            ' TranItems holds a serialized table that ReadXml loads into a DataSet. Only Tables(0)
            ' is read, and each of its rows becomes one expense line. The columns Account,
            ' CustomerJob, Billable, Memo, TranClass and Amount must exist in the loaded table, or
            ' Item throws.
            Dim dsTmpBankTran As New DataSet
            Dim tmpstr As String
            Dim i As Integer
            Dim sr As StringReader
            sr = New StringReader(iBankTran.TranItems)
            dsTmpBankTran.ReadXml(sr)
            For i = 0 To dsTmpBankTran.Tables(0).Rows.Count - 1
                ExpLineAdd = CcChargeAdd.ExpenseLineAddList.Append
                ' Cell values are XML-name encoded, and DecodeName turns escapes back into
                ' characters, so Office_x0020_Supplies becomes Office Supplies.
                tmpstr = XmlConvert.DecodeName(dsTmpBankTran.Tables(0).Rows(i).Item("Account"))
                ExpLineAdd.AccountRef.FullName.SetValue(tmpstr)
                ' Empty cells come back as DBNull rather than Nothing. DBNull.ToString gives an
                ' empty string, so the IsNullOrEmpty half of this test is what filters them out.
                If Not dsTmpBankTran.Tables(0).Rows(i).Item("CustomerJob") Is Nothing AndAlso _
                    Not String.IsNullOrEmpty(dsTmpBankTran.Tables(0).Rows(i).Item("CustomerJob").ToString) Then
                    tmpstr = XmlConvert.DecodeName(dsTmpBankTran.Tables(0).Rows(i).Item("CustomerJob"))
                    ExpLineAdd.CustomerRef.FullName.SetValue(tmpstr)
                    ' notBillable is written first and replaced only when the Billable cell reads
                    ' exactly True, so a missing, empty or lowercase value leaves the line not
                    ' billable.
                    ExpLineAdd.BillableStatus.SetValue(ENBillableStatus.notBillable)
                    If Not dsTmpBankTran.Tables(0).Rows(i).Item("Billable") Is Nothing AndAlso _
                        dsTmpBankTran.Tables(0).Rows(i).Item("Billable").ToString.Equals("True") Then
                        ExpLineAdd.BillableStatus.SetValue(ENBillableStatus.billable)
                    End If
                End If
                If Not dsTmpBankTran.Tables(0).Rows(i).Item("Memo") Is Nothing AndAlso _
                    Not String.IsNullOrEmpty(dsTmpBankTran.Tables(0).Rows(i).Item("Memo").ToString) Then
                    tmpstr = XmlConvert.DecodeName(dsTmpBankTran.Tables(0).Rows(i).Item("Memo"))
                    ExpLineAdd.Memo.SetValue(tmpstr)
                End If
                If Not dsTmpBankTran.Tables(0).Rows(i).Item("TranClass") Is Nothing AndAlso _
                    Not String.IsNullOrEmpty(dsTmpBankTran.Tables(0).Rows(i).Item("TranClass").ToString) Then
                    tmpstr = XmlConvert.DecodeName(dsTmpBankTran.Tables(0).Rows(i).Item("TranClass"))
                    ExpLineAdd.ClassRef.FullName.SetValue(tmpstr)
                End If
                ' Amount is decoded as text and converted implicitly to Decimal, so a non-numeric
                ' cell throws here. The sign is dropped as on the single-line path.
                Dim iAmount As Decimal = XmlConvert.DecodeName(dsTmpBankTran.Tables(0).Rows(i).Item("Amount"))
                If iAmount < 0 Then iAmount = -iAmount
                ExpLineAdd.Amount.SetValue(decimal.ToDouble(iAmount))
            Next
        End If
        ' QBVersionYear is compared as a string: 2007 sorts before 2008 and sets
        ' AmountIncludesVAT, while 2008 and later set IsTaxIncluded through a late-bound call on
        ' Object, which is resolved at run time.
        If iIncludeVAT Then
            If QBVersionYear < "2008" Then
                CcChargeAdd.AmountIncludesVAT.SetValue(True)
            Else
                CType(CcChargeAdd, Object).IsTaxIncluded.SetValue(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends one credit card credit. The request is built into the latest message set and run with
    ''' roeContinue, both XML texts are logged, and the response and row go to ParseRspStatus.
    ''' ConnectionFailure is thrown when there is no session.
    ''' </summary>
    Private Sub AddCCCredit(ByRef iBankTran As VelvoTix.CommonClasses.CommonTables.BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        If QBSessionMgr IsNot Nothing Then
            Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
            ' roeContinue lets processing go on after an error, with the error reported in the
            ' response instead of stopping the set.
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            BuildCCCreditAddRq(requestMsgSet, iBankTran, iIncludeVAT)
            log.Debug(requestMsgSet.ToXMLString())
            Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
            log.Debug(responseMsgSet.ToXMLString())
            ParseRspStatus(responseMsgSet, iBankTran)
        Else
            Throw New AcctSoftCommon.ConnectionFailure()
        End If
        log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
    End Sub
    ''' <summary>
    ''' Builds an ICreditCardCreditAdd the same way BuildCCChargeAddRq builds a charge, with the
    ''' same two sources for expense lines, positive amounts and VAT switch. It differs in how
    ''' billable status is chosen for lines read from the XML table.
    ''' </summary>
    Private Sub BuildCCCreditAddRq(ByVal requestMsgSet As IMsgSetRequest, ByRef iBankTran As VelvoTix.CommonClasses.CommonTables.BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        If requestMsgSet Is Nothing Then
            Return
        End If
        requestMsgSet.ClearRequests()
        Dim CcCreditAdd As ICreditCardCreditAdd
        CcCreditAdd = requestMsgSet.AppendCreditCardCreditAddRq
        CcCreditAdd.AccountRef.FullName.SetValue(iBankTran.BankAcct)
        If iBankTran.Payee <> Nothing Then
            CcCreditAdd.PayeeEntityRef.FullName.SetValue(iBankTran.Payee)
        End If
        CcCreditAdd.TxnDate.SetValue(iBankTran.TranDate)
        CcCreditAdd.Memo.SetValue(iBankTran.Memo)
        CcCreditAdd.RefNumber.SetValue(iBankTran.RefNo)
        Dim ExpLineAdd As IExpenseLineAdd
        If String.IsNullOrEmpty(iBankTran.TranItems) And iBankTran.Account.ToString.Length > 0 Then
            'iBankTran.Account.ToString.Length = 0 is a batch entry related to the bank transaction
            'that does not affect the bank balance
            ExpLineAdd = CcCreditAdd.ExpenseLineAddList.Append
            ExpLineAdd.AccountRef.FullName.SetValue(iBankTran.Account)
            ExpLineAdd.Memo.SetValue(iBankTran.Memo)
            If String.IsNullOrEmpty(iBankTran.TranClass) = False Then
                ExpLineAdd.ClassRef.FullName.SetValue(iBankTran.TranClass)
            End If
            If Not String.IsNullOrEmpty(iBankTran.CustomerJob) Then
                ExpLineAdd.CustomerRef.FullName.SetValue(iBankTran.CustomerJob)
                ' Inside this block CustomerJob is already known to be non-empty, so any row not
                ' marked Billable gets notBillable.
                If iBankTran.Billable = True Then
                    ExpLineAdd.BillableStatus.SetValue(ENBillableStatus.billable)
                ElseIf Not String.IsNullOrEmpty(iBankTran.CustomerJob) Then
                    ExpLineAdd.BillableStatus.SetValue(ENBillableStatus.notBillable)
                End If
            End If
            Dim iAmount As Decimal = iBankTran.Amount
            If iAmount < 0 Then iAmount = iAmount * -1
            ExpLineAdd.Amount.SetValue(decimal.ToDouble(iAmount))
        Else
            Dim dsTmpBankTran As New DataSet
            Dim tmpstr As String
            Dim i As Integer
            Dim sr As StringReader
            sr = New StringReader(iBankTran.TranItems)
            dsTmpBankTran.ReadXml(sr)
            For i = 0 To dsTmpBankTran.Tables(0).Rows.Count - 1
                ExpLineAdd = CcCreditAdd.ExpenseLineAddList.Append
                tmpstr = XmlConvert.DecodeName(dsTmpBankTran.Tables(0).Rows(i).Item("Account"))
                ExpLineAdd.AccountRef.FullName.SetValue(tmpstr)
                If Not dsTmpBankTran.Tables(0).Rows(i).Item("CustomerJob") Is Nothing AndAlso _
                    Not String.IsNullOrEmpty(dsTmpBankTran.Tables(0).Rows(i).Item("CustomerJob").ToString) Then
                    tmpstr = XmlConvert.DecodeName(dsTmpBankTran.Tables(0).Rows(i).Item("CustomerJob"))
                    ExpLineAdd.CustomerRef.FullName.SetValue(tmpstr)
                    ' Unlike the charge builder, status is set only when the Billable cell is not
                    ' Nothing. True gives billable, and any other text, including the empty string
                    ' from DBNull, gives notBillable.
                    If Not dsTmpBankTran.Tables(0).Rows(i).Item("Billable") Is Nothing Then
                        If dsTmpBankTran.Tables(0).Rows(i).Item("Billable").ToString.Equals("True") Then
                            ExpLineAdd.BillableStatus.SetValue(ENBillableStatus.billable)
                        Else
                            ExpLineAdd.BillableStatus.SetValue(ENBillableStatus.notBillable)
                        End If
                    End If
                End If
                If Not dsTmpBankTran.Tables(0).Rows(i).Item("Memo") Is Nothing AndAlso _
                    Not String.IsNullOrEmpty(dsTmpBankTran.Tables(0).Rows(i).Item("Memo").ToString) Then
                    tmpstr = XmlConvert.DecodeName(dsTmpBankTran.Tables(0).Rows(i).Item("Memo"))
                    ExpLineAdd.Memo.SetValue(tmpstr)
                End If
                If Not dsTmpBankTran.Tables(0).Rows(i).Item("TranClass") Is Nothing AndAlso _
                    Not String.IsNullOrEmpty(dsTmpBankTran.Tables(0).Rows(i).Item("TranClass").ToString) Then
                    tmpstr = XmlConvert.DecodeName(dsTmpBankTran.Tables(0).Rows(i).Item("TranClass"))
                    ExpLineAdd.ClassRef.FullName.SetValue(tmpstr)
                End If
                Dim iAmount As Decimal = XmlConvert.DecodeName(dsTmpBankTran.Tables(0).Rows(i).Item("Amount"))
                If iAmount < 0 Then iAmount = iAmount * -1
                ExpLineAdd.Amount.SetValue(decimal.ToDouble(iAmount))
            Next
        End If
        If iIncludeVAT Then
            If QBVersionYear < "2008" Then
                CcCreditAdd.AmountIncludesVAT.SetValue(True)
            Else
                CType(CcCreditAdd, Object).IsTaxIncluded.SetValue(True)
            End If
        End If
        log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Entry point for credit card transactions: checks the session, shortens RefNo, then
    ''' dispatches on TranType. Any exception, including an invalid type, is logged and rethrown.
    ''' </summary>
    Public Overrides Sub InsertCreditCardTransaction(ByRef iBankTran As VelvoTix.CommonClasses.CommonTables.BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        Try
            If QBSessionMgr Is Nothing Then
                Throw New AcctSoftCommon.ConnectionFailure
            End If
            ' RefNo keeps only its last 11 characters. For example, the 14-character
            ' ABC12345678901 becomes Substring(3, 11), giving 12345678901. The trimmed value is
            ' written back to the row before the request is built.
            If iBankTran.RefNo IsNot Nothing AndAlso iBankTran.RefNo.Length > 11 Then
                iBankTran.RefNo = iBankTran.RefNo.Substring(iBankTran.RefNo.Length - 11, 11)
            End If
            ' Only these two exact TranType strings are accepted; anything else raises
            ' InvalidBankTransactionException.
            Select Case iBankTran.TranType
                Case "CC"
                    AddCCCharge(iBankTran, iIncludeVAT)
                Case "CC Credit"
                    AddCCCredit(iBankTran, iIncludeVAT)
                Case Else
                    Throw New AcctSoftCommon.InvalidBankTransactionException("Invalid Transaction Type")
            End Select
            log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error(MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

#End Region

#Region " Cleared Status Functions "

    ''' <summary>
    ''' Reads only the first response in the set. Status code 0 sets the view's Status to Imported;
    ''' any other code sets Status to Error and copies the status message into Msg. A Nothing
    ''' response set or response list leaves the row untouched.
    ''' </summary>
    Private Sub ParsePmtDepositAddRs(ByVal responseMsgSet As IMsgSetResponse, ByRef lBankTran As System.Data.DataRowView)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        If responseMsgSet Is Nothing Then Exit Sub
        Dim responseList As IResponseList = responseMsgSet.ResponseList
        If responseList Is Nothing Then Exit Sub
        If responseList.GetAt(0).StatusCode = 0 Then
            lBankTran.Item("Status") = ("Imported")
        Else
            lBankTran.Item("Status") = ("Error")
            lBankTran.Item("Msg") = responseList.GetAt(0).StatusMessage
        End If
        log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Appends a cleared-status change for one transaction ID without clearing the set, so several
    ''' of these can be queued and sent in a single DoRequests call.
    ''' </summary>
    Public Sub BuildClearedStatusModRq(ByVal requestMsgSet As IMsgSetRequest, ByVal iTranID As String, ByVal iClearStat As ENClearedStatus)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        If requestMsgSet Is Nothing Then Exit Sub
        Dim ClearedStatMod As IClearedStatusMod = requestMsgSet.AppendClearedStatusModRq()
        ClearedStatMod.TxnID.SetValue(iTranID)
        ClearedStatMod.ClearedStatus.SetValue(iClearStat)
        log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' On success writes Marked As Cleared into Status; on failure the status message itself goes
    ''' into Status. Only GetAt(0) is inspected, so in a batched set the other responses are not
    ''' reflected in this row.
    ''' </summary>
    Private Sub ParseClearedStatusModRs(ByVal responseMsgSet As IMsgSetResponse, ByRef lBankTran As System.Data.DataRowView)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        If responseMsgSet Is Nothing Then Exit Sub
        Dim responseList As IResponseList = responseMsgSet.ResponseList
        If responseList Is Nothing Then Exit Sub
        If responseList.GetAt(0).StatusCode = 0 Then
            lBankTran.Item("Status") = ("Marked As Cleared")
        Else
            lBankTran.Item("Status") = (responseList.GetAt(0).StatusMessage)
        End If
        log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
    End Sub

#End Region

    ''' <summary>
    ''' Appends a check query for transaction dates from lStartDate to lEndDate. The set is not
    ''' cleared, so this query can share a message set with other requests.
    ''' </summary>
    Private Sub BuildCheckQueryRq(ByVal requestMsgSet As IMsgSetRequest, ByVal lBank As String, ByVal lStartDate As Date, ByVal lEndDate As Date)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        If requestMsgSet Is Nothing Then Exit Sub
        Dim CheckQuery As ICheckQuery
        CheckQuery = requestMsgSet.AppendCheckQueryRq()
        CheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(lStartDate)
        CheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(lEndDate)
        ' Line items are requested for every version except one that reports exactly QuickBooks
        ' Online Edition.
        If Not QBVersion.Equals("QuickBooks Online Edition") Then
            CheckQuery.IncludeLineItems.SetValue(True)
        End If
        log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Appends the same date-window query for deposits. The filter path is reached through late
    ''' binding on Object, so it is resolved at run time rather than checked against IDepositQuery.
    ''' </summary>
    Private Sub BuildDepositQueryRq(ByVal requestMsgSet As IMsgSetRequest, ByVal lBank As String, ByVal lStartDate As Date, ByVal lEndDate As Date)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        If requestMsgSet Is Nothing Then Exit Sub
        Dim DepositQuery As IDepositQuery
        DepositQuery = requestMsgSet.AppendDepositQueryRq()
        CType(DepositQuery, Object).ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(lStartDate)
        CType(DepositQuery, Object).ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(lEndDate)
        If Not QBVersion.Equals("QuickBooks Online Edition") Then
            DepositQuery.IncludeLineItems.SetValue(True)
        End If
        log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
    End Sub

#Region " Journal Entries "

    ''' <summary>
    ''' Sends one journal entry and turns failure into an exception. A missing response list, or a
    ''' non-zero status on the first response, throws with the status message, which the catch block
    ''' logs and rethrows.
    ''' </summary>
    Public Overrides Sub AddJournalEntry(ByRef journalentry As VelvoTix.CommonClasses.CommonTables.JournalEntryRow, ByVal journallines As VelvoTix.CommonClasses.CommonTables.JournalLineDataTable)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                BuildJournalEntryAddRq(requestMsgSet, journalentry, journallines)
                log.Debug(requestMsgSet.ToXMLString())
                Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString())
                Dim responseList As IResponseList = responseMsgSet.ResponseList
                If responseList Is Nothing Then
                    Throw New Exception("QuickBooks returned no reponse")
                End If
                If responseList.GetAt(0).StatusCode <> 0 Then
                    Throw New Exception(responseList.GetAt(0).StatusMessage)
                End If
            Else
                Throw New AcctSoftCommon.ConnectionFailure
            End If
            log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a single JournalEntryAdd after clearing the set. RefNumber is sent only when
    ''' non-empty and IsAdjustment only when true, while TxnDate is always sent.
    ''' </summary>
    Public Sub BuildJournalEntryAddRq(ByVal requestMsgSet As IMsgSetRequest, ByRef journalentry As VelvoTix.CommonClasses.CommonTables.JournalEntryRow, _
                                     ByVal journallines As VelvoTix.CommonClasses.CommonTables.JournalLineDataTable)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        If requestMsgSet Is Nothing Then Exit Sub
        requestMsgSet.ClearRequests()
        Dim journalentryadd As IJournalEntryAdd
        journalentryadd = requestMsgSet.AppendJournalEntryAddRq
        If Not String.IsNullOrEmpty(journalentry.RefNumber) Then
            journalentryadd.RefNumber.SetValue(journalentry.RefNumber)
        End If
        If journalentry.IsAdjustment = True Then
            journalentryadd.IsAdjustment.SetValue(True)
        End If
        journalentryadd.TxnDate.SetValue(journalentry.TxnDate)
        Dim JournalLineAdd As IORJournalLine
        Dim jline As VelvoTix.CommonClasses.CommonTables.JournalLineRow
        ' Each journal row becomes exactly one line. A non-zero DebitAmount makes it a debit line
        ' and CreditAmount is ignored; otherwise it becomes a credit line using CreditAmount, even
        ' when that is zero too. Example: debit 0 and credit 150 gives a credit of 150, while
        ' debit 40 and credit 10 gives only a debit of 40. No balance check is made here.
        For Each jline In journallines
            JournalLineAdd = journalentryadd.ORJournalLineList.Append()
            If Convert.ToDouble(jline.DebitAmount) <> 0 Then
                JournalLineAdd.JournalDebitLine.AccountRef.FullName.SetValue(jline.AccountRef)
                JournalLineAdd.JournalDebitLine.Amount.SetValue(Convert.ToDouble(jline.DebitAmount))
                If Not String.IsNullOrEmpty(jline.Memo) Then
                    JournalLineAdd.JournalDebitLine.Memo.SetValue(jline.Memo)
                End If
                If Not String.IsNullOrEmpty(jline.EntityRef) Then
                    JournalLineAdd.JournalDebitLine.EntityRef.FullName.SetValue(jline.EntityRef)
                End If
                If Not String.IsNullOrEmpty(jline.ClassRef) Then
                    JournalLineAdd.JournalDebitLine.ClassRef.FullName.SetValue(jline.ClassRef)
                End If
                ' Billable status is written on every debit line: billable when the flag is true,
                ' notBillable otherwise.
                If jline.Billable = True Then
                    JournalLineAdd.JournalDebitLine.BillableStatus.SetValue(ENBillableStatus.billable)
                Else
                    JournalLineAdd.JournalDebitLine.BillableStatus.SetValue(ENBillableStatus.notBillable)
                End If
            Else
                JournalLineAdd.JournalCreditLine.AccountRef.FullName.SetValue(jline.AccountRef)
                JournalLineAdd.JournalCreditLine.Amount.SetValue(Convert.ToDouble(jline.CreditAmount))
                If Not String.IsNullOrEmpty(jline.Memo) Then
                    JournalLineAdd.JournalCreditLine.Memo.SetValue(jline.Memo)
                End If
                If Not String.IsNullOrEmpty(jline.EntityRef) Then
                    JournalLineAdd.JournalCreditLine.EntityRef.FullName.SetValue(jline.EntityRef)
                End If
                If Not String.IsNullOrEmpty(jline.ClassRef) Then
                    JournalLineAdd.JournalCreditLine.ClassRef.FullName.SetValue(jline.ClassRef)
                End If
                ' Credit lines follow the same rule, so every journal line carries an explicit
                ' billable status.
                If jline.Billable = True Then
                    JournalLineAdd.JournalCreditLine.BillableStatus.SetValue(ENBillableStatus.billable)
                Else
                    JournalLineAdd.JournalCreditLine.BillableStatus.SetValue(ENBillableStatus.notBillable)
                End If
            End If
        Next
        log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Reads only the first response. It writes Marked As Cleared into Status on success, or the
    ''' status message on failure.
    ''' </summary>
    Private Sub ParseJournalAddRs(ByVal responseMsgSet As IMsgSetResponse, ByRef lBankTran As System.Data.DataRowView)
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        If responseMsgSet Is Nothing Then Exit Sub
        Dim responseList As IResponseList = responseMsgSet.ResponseList
        If responseList Is Nothing Then Exit Sub
        If responseList.GetAt(0).StatusCode = 0 Then
            lBankTran.Item("Status") = ("Marked As Cleared")
        Else
            lBankTran.Item("Status") = (responseList.GetAt(0).StatusMessage)
        End If
        log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
    End Sub

#End Region

#Region "Get Functions"

    ''' <summary>
    ''' Queries active items only, with roeContinue, and hands the first response to
    ''' ParseItemResponse. Returns Nothing when the response set has no response list, and throws a
    ''' plain Exception rather than ConnectionFailure when there is no session.
    ''' </summary>
    Public Overrides Function GetItems() As VelvoTix.CommonClasses.CommonTables.ComboDisplayDataTable
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        Try
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB Get Items retrieval")
            End If
            Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            Dim ItemQuery As IItemQuery
            ItemQuery = requestMsgSet.AppendItemQueryRq()
            ItemQuery.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)
            log.Debug(requestMsgSet.ToXMLString())
            Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
            If responseMsgSet.ResponseList Is Nothing Then
                Return Nothing
            End If
            log.Debug(responseMsgSet.ToXMLString())
            Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)
            log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
            Return ParseItemResponse(response)
        Catch ex As Exception
            log.Error(MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Function

#End Region

#Region "Customer Functions"

    ''' <summary>
    ''' Adds a customer and reports the outcome as a Boolean. It returns False when DoRequests gives
    ''' Nothing or the first status is non-zero. It returns True after the values of the returned
    ''' customer record are copied back into iCustomer. Exceptions are logged and rethrown.
    ''' </summary>
    Public Overrides Function AddCustomer(ByRef iCustomer As VelvoTix.CommonClasses.CommonTables.CustomersRow) As Boolean
        log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
        Try
            If QBSessionMgr Is Nothing Then
                Throw New AcctSoftCommon.ConnectionFailure
            End If
            Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            BuildCustomerAddRq(requestMsgSet, iCustomer)
            log.Debug(requestMsgSet)
            Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
            If responseMsgSet Is Nothing Then
                Return False
            End If
            log.Debug(responseMsgSet)
            Dim responseList As IResponseList = responseMsgSet.ResponseList
            If responseList.GetAt(0).StatusCode <> 0 Then
                Return False
            End If
            ' Detail holds the ICustomerRet of the newly added customer, whose Sublevel is copied
            ' to the row.
            Dim cust As ICustomerRet = responseList.GetAt(0).Detail
            iCustomer.SubLevel = cust.Sublevel.GetValue
            ' An unset AccountNumber comes back as Nothing, so the row gets an empty string
            ' instead.
            If cust.AccountNumber Is Nothing Then
                iCustomer.AccountNumber = ""
            Else
                iCustomer.AccountNumber = cust.AccountNumber.GetValue
            End If
            AcctingBaseClass.AcctSoftBaseClass.CreateDisplayName(iCustomer.Name, iCustomer.SubLevel, "Customer")

            Return True
        Catch ex As Exception
            log.Error(MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Function

#End Region

End Class
