' Posts bank transactions to QuickBooks and reads credit-card transactions back, using QBFC
' message sets that are built, sent through QBSessionMgr.DoRequests and then read.
' InsertBankTransaction cleans up the reference number and sends each transaction type to its own
' add routine. A bill payment goes from AddBillPayment to BuildBillPmtAddRq, then to DoRequests,
' and then to ParseRspStatus along with the same row. GetCreditCardTransactions fills one
' BankTransactionsDataTable, either from separate credit, charge and check queries or from a
' detail report. ParseCCChargeRet and ParseCCCreditRet map each returned record onto a row. The
' sending methods share QBSessionMgr, QBVersion and QBXMLVersion, and they log and rethrow every
' failure.
Option Strict Off
Option Explicit On

Imports AcctingBaseClass.AcctSoftCommon
Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables
Imports System.IO
Imports QBFC8Lib

Partial Public Class QBProvider
    Inherits AcctingBaseClass.AcctSoftBaseClass

    ''' <summary>
    ''' Sends exactly one check-based bill payment add request. It then passes the response and the
    ''' same ByRef row to ParseRspStatus. InsertBankTransaction reaches it only for the "Bill
    ''' Payment" type.
    ''' </summary>
    Private Sub AddBillPayment(ByRef iBankTran As CommonTables.BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try


            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As IMsgSetRequest = Me.GetLatestMsgSetRequest

                ' With roeStop, QuickBooks stops processing the message set at the first request
                ' that fails, rather than carrying on with the later ones.
                requestMsgSet.Attributes.OnError = ENRqOnError.roeStop


                ' This path always builds the check variant. The credit-card bill payment builder
                ' is not called from here.
                BuildBillPmtAddRq(requestMsgSet, iBankTran)


                log.Debug(requestMsgSet.ToXMLString())
                ' This is the actual round trip to QuickBooks. Both the request XML and the
                ' response XML are written to the debug log around it, so that a failed posting
                ' can be compared field by field.
                Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString())
                ParseRspStatus(responseMsgSet, iBankTran)
            Else
                ' Raised inside the Try, so the Catch below logs it before it propagates.
                Throw New ConnectionFailure
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception

            'make sure this gets to the top of the stack
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a credit-card bill payment that has the same shape as the check version. It names a
    ''' credit-card account in place of a bank account and has no check-print choice. The applied
    ''' transactions come from the XML held in TranItems.
    ''' </summary>
    Private Sub BuildCCBillPmtAddRq(ByVal requestMsgSet As IMsgSetRequest, ByRef iBankTran As BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            Dim CCRq As IBillPaymentCreditCardAdd = requestMsgSet.AppendBillPaymentCreditCardAddRq
            CCRq.PayeeEntityRef.FullName.SetValue(iBankTran.Payee)
            CCRq.TxnDate.SetValue(iBankTran.TranDate)
            CCRq.CreditCardAccountRef.FullName.SetValue(iBankTran.BankAcct)

            ' This is the same version check as in the check bill payment.
            If Val(QBXMLVersion) > 2.1 Then
                CCRq.Memo.SetValue(iBankTran.Memo)
            End If

            Dim iTranDS As New DataSet
            ' TranItems holds XML text. ReadXml infers the schema, and table 0 is expected to have
            ' TXNID, AMT and APACCOUNT columns, with one row per bill being paid.
            Dim sr As New StringReader(iBankTran.TranItems)
            iTranDS.ReadXml(sr)

            Dim appliedTxn As IAppliedToTxnAdd


            For tCnt As Integer = 0 To iTranDS.Tables(0).Rows.Count - 1
                appliedTxn = CCRq.AppliedToTxnAddList.Append()
                ' DecodeName undoes XmlConvert.EncodeName escaping, so a stored "_x0020_" turns
                ' back into a space before the ID is sent.
                Dim xname As String = System.Xml.XmlConvert.DecodeName(iTranDS.Tables(0).Rows(tCnt)("TXNID"))
                appliedTxn.TxnID.SetValue(xname)
                xname = System.Xml.XmlConvert.DecodeName(iTranDS.Tables(0).Rows(tCnt)("AMT"))
                ' The amount arrives as a string and is converted implicitly because Option Strict
                ' is Off. For example, "125.50" is sent as 125.5.
                appliedTxn.PaymentAmount.SetValue(xname)
            Next

            ' The AP account is read only from the first row, so every row is taken to share it.
            ' If TranItems has no rows, this index throws and the Catch rethrows.
            CCRq.APAccountRef.FullName.SetValue(System.Xml.XmlConvert.DecodeName(iTranDS.Tables(0).Rows(0)("APACCOUNT")))


            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception

            'make sure this gets to the top of the stack
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds the check-based bill payment add request from the row. Each entry in TranItems
    ''' becomes an applied-to transaction with its own amount.
    ''' </summary>
    Private Sub BuildBillPmtAddRq(ByVal requestMsgSet As IMsgSetRequest, ByRef iBankTran As BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            Dim lBPRq As IBillPaymentCheckAdd
            lBPRq = requestMsgSet.AppendBillPaymentCheckAddRq
            lBPRq.PayeeEntityRef.FullName.SetValue(iBankTran.Payee)
            lBPRq.TxnDate.SetValue(iBankTran.TranDate)
            lBPRq.BankAccountRef.FullName.SetValue(iBankTran.BankAcct)

            ' ORCheckPrint is a choice, so exactly one branch is set. A non-empty RefNo becomes
            ' the check number; otherwise the check is marked as not to be printed. A RefNo of
            ' "0000" becomes empty in InsertBankTransaction and so lands in the Else branch.
            If Not String.IsNullOrEmpty(iBankTran.RefNo) Then
                lBPRq.ORCheckPrint.RefNumber.SetValue(iBankTran.RefNo)
            Else
                lBPRq.ORCheckPrint.IsToBePrinted.SetValue(False)
            End If

            ' The version is compared as a number, so "13" is above 2.1.
            If Val(QBXMLVersion) > 2.1 Then
                lBPRq.Memo.SetValue(iBankTran.Memo)
            End If

            Dim iTranDS As New DataSet
            Dim sr As New StringReader(iBankTran.TranItems)
            iTranDS.ReadXml(sr)

            Dim appliedTxn As IAppliedToTxnAdd

            For tCnt As Integer = 0 To iTranDS.Tables(0).Rows.Count - 1
                appliedTxn = lBPRq.AppliedToTxnAddList.Append()
                ' The IDs and amounts are decoded in the same way as in the credit-card builder,
                ' so TranItems must hold XML-name-encoded values.
                Dim xname As String = System.Xml.XmlConvert.DecodeName(iTranDS.Tables(0).Rows(tCnt)("TXNID"))
                appliedTxn.TxnID.SetValue(xname)
                xname = System.Xml.XmlConvert.DecodeName(iTranDS.Tables(0).Rows(tCnt)("AMT"))
                appliedTxn.PaymentAmount.SetValue(xname)
            Next

            ' As in the credit-card builder, the AP account comes only from row 0, so an empty
            ' item table makes this line throw.
            lBPRq.APAccountRef.FullName.SetValue(System.Xml.XmlConvert.DecodeName(iTranDS.Tables(0).Rows(0)("APACCOUNT")))

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception

            'make sure this gets to the top of the stack
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' This is the public entry point for writing one transaction. It checks the session first,
    ''' then normalizes RefNo on the caller's row, which is ByRef so the change stays visible to the
    ''' caller, and then dispatches on TranType.
    ''' </summary>
    Public Overrides Sub InsertBankTransaction(ByRef iBankTran As CommonTables.BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If QBSessionMgr Is Nothing Then
                Throw New ConnectionFailure
            End If

            ' The RefNo is trimmed, its leading zeros are removed, and only its last 11 characters
            ' are kept. For example, " 000123456789012345 " becomes "123456789012345", which has
            ' 15 characters, so it is cut to "56789012345".
            If iBankTran.RefNo IsNot Nothing Then
                iBankTran.RefNo = iBankTran.RefNo.Trim

                iBankTran.RefNo = iBankTran.RefNo.TrimStart("0"c)

                If iBankTran.RefNo.Length > 11 Then
                    iBankTran.RefNo = iBankTran.RefNo.Substring(iBankTran.RefNo.Length - 11, 11)
                End If

            End If
            ' The match is case-sensitive. "Check" and "Cheque" both post a check. "Paycheck",
            ' "Sales_Receipt" and "Sales_Tax" are accepted but send nothing. Any other value
            ' throws InvalidBankTransactionException.
            Select Case iBankTran.TranType
                Case "Check"
                    AddCheck(iBankTran, iIncludeVAT)
                Case "Cheque"
                    AddCheck(iBankTran, iIncludeVAT)
                Case "Deposit"
                    ' This uses exact equality with the version string. The query builders below
                    ' use Contains, so a version string with extra text would count as the online
                    ' edition there but not here.
                    If Not QBVersion.Equals("QuickBooks Online Edition") Then
                        AddDeposit(iBankTran)
                    Else
                        AddQBOEDeposit(iBankTran)
                    End If
                Case "Bill Payment"
                    AddBillPayment(iBankTran)
                Case "Paycheck"
                    'Do nothing here ... it is an import downstream
                Case "Payment"
                    ReceivePayment(iBankTran)
                Case "Sales_Receipt"
                Case "Sales_Tax"

                Case Else
                    Throw New InvalidBankTransactionException("Invalid Transaction Type")
            End Select

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception

            'make sure this gets to the top of the stack
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a receive-payment request. It clears the message set first, so this request is the
    ''' only one sent with it. Payee is used as the customer, and Name is used as the payment
    ''' method.
    ''' </summary>
    Private Sub BuildPmtDepositAddRq(ByRef requestMsgSet As IMsgSetRequest, ByVal iBankTran As BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            Dim sAPPLTxn As IAppliedToTxnAdd
            Dim sDepRq As IReceivePaymentAdd

            requestMsgSet.ClearRequests()

            sDepRq = requestMsgSet.AppendReceivePaymentAddRq
            sDepRq.CustomerRef.FullName.SetValue(iBankTran.Payee)
            sDepRq.TxnDate.SetValue(iBankTran.TranDate)
            ' Amount, Memo and RefNo are set without any checks, unlike the optional account
            ' references below.
            sDepRq.TotalAmount.SetValue(iBankTran.Amount)
            sDepRq.Memo.SetValue(iBankTran.Memo)
            sDepRq.RefNumber.SetValue(iBankTran.RefNo)

            If Not String.IsNullOrEmpty(iBankTran.BankAcct) Then
                sDepRq.DepositToAccountRef.FullName.SetValue(iBankTran.BankAcct)
            End If
            If Not String.IsNullOrEmpty(iBankTran.Name) Then
                sDepRq.PaymentMethodRef.FullName.SetValue(iBankTran.Name)
            End If

            If Not String.IsNullOrEmpty(iBankTran.Account) Then
                sDepRq.ARAccountRef.FullName.SetValue(iBankTran.Account)
            End If

            ' ORApplyPayment is a choice. With no TranItems, the payment is either auto-applied by
            ' QuickBooks or left unapplied, according to AutoApply. With TranItems, each row
            ' applies its AMT to its TXNID.
            If String.IsNullOrEmpty(iBankTran.TranItems) Then
                If iBankTran.AutoApply Then
                    sDepRq.ORApplyPayment.IsAutoApply.SetValue(True)
                Else
                    sDepRq.ORApplyPayment.IsAutoApply.SetValue(False)
                End If

                If Not String.IsNullOrEmpty(iBankTran.Account) Then
                    sDepRq.ARAccountRef.FullName.SetValue(iBankTran.Account)
                End If
            Else
                Dim iTranDS As New DataSet
                Dim sr As New StringReader(iBankTran.TranItems)
                iTranDS.ReadXml(sr)

                For tCnt As Integer = 0 To iTranDS.Tables(0).Rows.Count - 1
                    sAPPLTxn = sDepRq.ORApplyPayment.AppliedToTxnAddList.Append()
                    ' Unlike in the bill payment builders, the TXNID and AMT values are passed
                    ' exactly as read, without DecodeName.
                    sAPPLTxn.TxnID.SetValue(iTranDS.Tables(0).Rows(tCnt)("TXNID"))
                    sAPPLTxn.PaymentAmount.SetValue(iTranDS.Tables(0).Rows(tCnt)("AMT"))
                Next
            End If

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception

            'make sure this gets to the top of the stack
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Collects every credit-card transaction for one account and date range into a fresh table.
    ''' There is no Try here, because each helper logs and rethrows its own failures.
    ''' </summary>
    Public Overrides Function GetCreditCardTransactions(ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date) As CommonTables.BankTransactionsDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim CCTrans As New BankTransactionsDataTable

        'Credit Card accounts must be dealt with differently.  Only Credit account is shown.
        If IsQBOE() Then
            ' All three queries append to the same table, so the rows come grouped as credits,
            ' then charges, then checks, and not in date order.
            GetCCCredits(CCTrans, iAcctName, iStartDate, iEndDate)
            GetCCCharges(CCTrans, iAcctName, iStartDate, iEndDate)
            GetChecks(CCTrans, iAcctName, iStartDate, iEndDate)

        Else
            ' Outside the online edition, one report query fills the table in place of the three
            ' separate queries.
            DoCCGeneralDetailReportQueryRq(CCTrans, iAcctName, iStartDate, iEndDate)
        End If


        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Return CCTrans

    End Function


    ''' <summary>
    ''' Queries credit-card charges for one account and date range, then turns each returned charge
    ''' into a row of CCTrans.
    ''' </summary>
    Private Sub GetCCCharges(ByRef CCTrans As BankTransactionsDataTable, ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim lBankTran As BankTransactionsRow
        Try
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()

                requestMsgSet.Attributes.OnError = ENRqOnError.roeStop

                BuildCCChargeQueryRq(requestMsgSet, iAcctName, iStartDate, iEndDate)

                log.Debug(requestMsgSet.ToXMLString())
                Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString())

                ' Only the first response is read, because only one query was appended. A non-zero
                ' status, or a missing Detail, adds no rows and raises no error.
                Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)
                If response.StatusCode = 0 AndAlso Not response.Detail Is Nothing Then
                    Dim responseType As Short = response.Type.GetValue()

                    If (responseType = ENResponseType.rtCreditCardChargeQueryRs) Then
                        ' Detail is typed as an object. Assigning it to the list interface relies
                        ' on the implicit conversion that Option Strict Off allows.
                        Dim iCCCRetList As ICreditCardChargeRetList = response.Detail
                        For c As Integer = 0 To iCCCRetList.Count - 1
                            ' NewBankTransactionsRow gives a detached row with the table's schema.
                            ' A row that fails the account filter below is simply dropped.
                            lBankTran = CCTrans.NewBankTransactionsRow

                            ParseCCChargeRet(iCCCRetList.GetAt(c), lBankTran)

                            ' In the online edition, the returned records can belong to a
                            ' different account. A record is kept only when its account name
                            ' equals iAcctName exactly, including case.
                            If QBVersion.Equals("QuickBooks Online Edition") Then
                                ' Online-edition charges are kept only when the account name
                                ' matches iAcctName exactly, as credits are.
                                If lBankTran.BankAcct.Equals(iAcctName) Then
                                    CCTrans.AddBankTransactionsRow(lBankTran)
                                End If
                            Else
                                CCTrans.AddBankTransactionsRow(lBankTran)
                            End If

                        Next
                    End If

                End If

            Else
                ' With no session, this throws a plain Exception, not the ConnectionFailure that
                ' the add methods throw.
                Throw New System.Exception("Connection to QB required for retrieval of bank account transactions retrieval")
            End If


            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)


        Catch ex As System.Exception
            'make sure this gets to the top of the stack
            log.Error("Error getting cc charges: ", ex)
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Mirrors GetCCCharges for credit-card credits. It uses the same checks on the response status
    ''' and Detail and the same exact-name filter for the online edition. The results are delivered
    ''' by adding rows to CCTrans.
    ''' </summary>
    Private Function GetCCCredits(ByRef CCTrans As BankTransactionsDataTable, ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date) As System.Collections.ArrayList
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim lBankTran As BankTransactionsRow
        Try
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()

                requestMsgSet.Attributes.OnError = ENRqOnError.roeStop


                BuildCCCreditQueryRq(requestMsgSet, iAcctName, iStartDate, iEndDate)

                log.Debug(requestMsgSet.ToXMLString())
                Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString())


                Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)

                If response.StatusCode = 0 AndAlso Not response.Detail Is Nothing Then
                    Dim responseType As Short = response.Type.GetValue()

                    If (responseType = ENResponseType.rtCreditCardCreditQueryRs) Then
                        Dim iCCCRetList As ICreditCardCreditRetList = response.Detail
                        For c As Integer = 0 To iCCCRetList.Count - 1
                            lBankTran = CCTrans.NewBankTransactionsRow

                            ParseCCCreditRet(iCCCRetList.GetAt(c), lBankTran)
                            If QBVersion.Equals("QuickBooks Online Edition") Then
                                ' This is an exact name match, as for charges.
                                If lBankTran.BankAcct.Equals(iAcctName) Then
                                    CCTrans.AddBankTransactionsRow(lBankTran)
                                End If

                            Else
                                CCTrans.AddBankTransactionsRow(lBankTran)
                            End If


                        Next
                    End If

                End If

            Else
                Throw New System.Exception("Connection to QB required for retrieval of bank account transactions retrieval")
            End If


            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)


        Catch ex As System.Exception
            'make sure this gets to the top of the stack
            log.Error("Error getting cc charges: ", ex)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Appends a charge query that covers lStartDate to lEndDate and is filtered by the account's
    ''' full name. If there is no message set, it quietly does nothing.
    ''' </summary>
    Private Sub BuildCCChargeQueryRq(ByVal requestMsgSet As IMsgSetRequest, ByVal lBank As String, ByVal lStartDate As Date, ByVal lEndDate As Date)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim chargeQuery As ICreditCardChargeQuery
        If requestMsgSet Is Nothing Then Exit Sub

        chargeQuery = requestMsgSet.AppendCreditCardChargeQueryRq

        chargeQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(lStartDate)
        chargeQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(lEndDate)
        chargeQuery.ORTxnQuery.TxnFilter.AccountFilter.ORAccountFilter.FullNameList.Add(lBank)


        ' Line items are requested outside the online edition so that ParseCCChargeRet can read
        ' ExpenseLineRetList. Without them that list is Nothing, and the Account field is left
        ' untouched.
        If Not QBVersion.Contains("QuickBooks Online Edition") Then
            chargeQuery.IncludeLineItems.SetValue(True)
        End If
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub
    ''' <summary>
    ''' Builds the same date and account filter as the charge query, but for credit-card credits.
    ''' </summary>
    Private Sub BuildCCCreditQueryRq(ByVal requestMsgSet As IMsgSetRequest, ByVal lBank As String, ByVal lStartDate As Date, ByVal lEndDate As Date)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim creditQuery As ICreditCardCreditQuery
        If requestMsgSet Is Nothing Then Exit Sub

        creditQuery = requestMsgSet.AppendCreditCardCreditQueryRq

        creditQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(lStartDate)
        creditQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(lEndDate)
        creditQuery.ORTxnQuery.TxnFilter.AccountFilter.ORAccountFilter.FullNameList.Add(lBank)

        If Not QBVersion.Contains("QuickBooks Online Edition") Then
            creditQuery.IncludeLineItems.SetValue(True)
        End If
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Maps one credit-card charge onto a row with TranType "CC". The amount is negated, so a
    ''' charge of 45.00 is stored as -45.00, while credits stay positive.
    ''' </summary>
    Public Sub ParseCCChargeRet(ByVal iCCCharrgeRet As ICreditCardChargeRet, ByRef bankTrans As CommonTables.BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        If Not iCCCharrgeRet.AccountRef.FullName Is Nothing Then
            bankTrans.BankAcct = iCCCharrgeRet.AccountRef.FullName.GetValue

        End If
        bankTrans.TranType = "CC"


        If Not iCCCharrgeRet.PayeeEntityRef Is Nothing Then
            bankTrans.Payee = iCCCharrgeRet.PayeeEntityRef.FullName.GetValue

        End If

        If Not iCCCharrgeRet.Amount Is Nothing Then
            bankTrans.Amount = -1 * iCCCharrgeRet.Amount.GetValue
        End If


        If Not iCCCharrgeRet.Memo Is Nothing Then
            bankTrans.Memo = iCCCharrgeRet.Memo.GetValue
        End If

        If Not iCCCharrgeRet.RefNumber Is Nothing Then
            bankTrans.RefNo = iCCCharrgeRet.RefNumber.GetValue
        End If
        ' A single expense line fills Account, TranClass and CustomerJob. Any other count,
        ' including zero lines, sets Account to "--Split--".
        If Not iCCCharrgeRet.ExpenseLineRetList Is Nothing Then
            If iCCCharrgeRet.ExpenseLineRetList.Count = 1 Then


                If Not iCCCharrgeRet.ExpenseLineRetList.GetAt(0).AccountRef Is Nothing Then
                    bankTrans.Account = iCCCharrgeRet.ExpenseLineRetList.GetAt(0).AccountRef.FullName.GetValue

                Else
                    bankTrans.Account = ""
                End If

                If Not iCCCharrgeRet.ExpenseLineRetList.GetAt(0).ClassRef Is Nothing Then
                    bankTrans.TranClass = iCCCharrgeRet.ExpenseLineRetList.GetAt(0).ClassRef.FullName.GetValue
                End If
                If Not iCCCharrgeRet.ExpenseLineRetList.GetAt(0).CustomerRef Is Nothing Then
                    bankTrans.CustomerJob = iCCCharrgeRet.ExpenseLineRetList.GetAt(0).CustomerRef.FullName.GetValue

                    If Not iCCCharrgeRet.ExpenseLineRetList.GetAt(0).BillableStatus Is Nothing Then
                        ' Billable is set only to True, and only for a billable status. Otherwise
                        ' the field keeps whatever value the new row already had.
                        If iCCCharrgeRet.ExpenseLineRetList.GetAt(0).BillableStatus.GetValue <> ENBillableStatus.bsNotBillable Then
                            bankTrans.Billable = True
                        End If
                    End If
                End If

            Else
                bankTrans.Account = "--Split--"
            End If


        End If

        bankTrans.TranDate = iCCCharrgeRet.TxnDate.GetValue
        ' The QuickBooks TxnID fills both TxnID and AcctSoftID. Status "QB" is set on every parsed
        ' row.
        bankTrans.TxnID = iCCCharrgeRet.TxnID.GetValue
        bankTrans.AcctSoftID = iCCCharrgeRet.TxnID.GetValue
        bankTrans.Status = "QB"
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Maps one credit-card credit onto a row with TranType "CC Credit". It keeps the sign of the
    ''' amount and uses the same single-line and "--Split--" rule as the charge parser.
    ''' </summary>
    Public Sub ParseCCCreditRet(ByVal iCCCreditRet As ICreditCardCreditRet, ByRef bankTrans As CommonTables.BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        If Not iCCCreditRet.AccountRef.FullName Is Nothing Then
            bankTrans.BankAcct = iCCCreditRet.AccountRef.FullName.GetValue
        End If

        bankTrans.TranType = "CC Credit"

        If Not iCCCreditRet.PayeeEntityRef Is Nothing Then
            bankTrans.Payee = iCCCreditRet.PayeeEntityRef.FullName.GetValue
        End If

        If Not iCCCreditRet.Amount Is Nothing Then
            bankTrans.Amount = iCCCreditRet.Amount.GetValue
        End If

        If Not iCCCreditRet.Memo Is Nothing Then
            bankTrans.Memo = iCCCreditRet.Memo.GetValue
        End If

        If Not iCCCreditRet.RefNumber Is Nothing Then
            bankTrans.RefNo = iCCCreditRet.RefNumber.GetValue
        End If
        If Not iCCCreditRet.ExpenseLineRetList Is Nothing Then
            If iCCCreditRet.ExpenseLineRetList.Count = 1 Then


                If Not iCCCreditRet.ExpenseLineRetList.GetAt(0).AccountRef Is Nothing Then
                    bankTrans.Account = iCCCreditRet.ExpenseLineRetList.GetAt(0).AccountRef.FullName.GetValue
                Else
                    bankTrans.Account = ""
                End If

                If Not iCCCreditRet.ExpenseLineRetList.GetAt(0).ClassRef Is Nothing Then
                    bankTrans.TranClass = iCCCreditRet.ExpenseLineRetList.GetAt(0).ClassRef.FullName.GetValue
                End If
                If Not iCCCreditRet.ExpenseLineRetList.GetAt(0).CustomerRef Is Nothing Then
                    bankTrans.CustomerJob = iCCCreditRet.ExpenseLineRetList.GetAt(0).CustomerRef.FullName.GetValue

                    If Not iCCCreditRet.ExpenseLineRetList.GetAt(0).BillableStatus Is Nothing Then
                        ' This parser also checks IsEmpty before reading BillableStatus, which the
                        ' charge parser does not do.
                        If Not iCCCreditRet.ExpenseLineRetList.GetAt(0).BillableStatus.IsEmpty Then
                            If iCCCreditRet.ExpenseLineRetList.GetAt(0).BillableStatus.GetValue <> ENBillableStatus.bsNotBillable Then
                                bankTrans.Billable = True
                            End If
                        End If

                    End If
                End If

            Else
                bankTrans.Account = "--Split--"
            End If


        End If


        bankTrans.TranDate = iCCCreditRet.TxnDate.GetValue
        bankTrans.TxnID = iCCCreditRet.TxnID.GetValue
        bankTrans.AcctSoftID = iCCCreditRet.TxnID.GetValue
        bankTrans.Status = "QB"
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub
    ''' <summary>
    ''' Sends one credit-card charge add request, built by BuildCCChargeAddRq with the VAT flag
    ''' passed through. It then hands the response and the row to ParseRspStatus, just as
    ''' AddBillPayment does.
    ''' </summary>
    Private Sub AddCCCharge(ByRef iBankTran As CommonTables.BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As IMsgSetRequest = Me.GetLatestMsgSetRequest

                requestMsgSet.Attributes.OnError = ENRqOnError.roeStop


                BuildCCChargeAddRq(requestMsgSet, iBankTran, iIncludeVAT)


                log.Debug(requestMsgSet.ToXMLString())
                Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString())
                ParseRspStatus(responseMsgSet, iBankTran)
            Else
                Throw New ConnectionFailure
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception

            'make sure this gets to the top of the stack
            log.Error("Error adding a cc charge: ", ex)
            Throw ex
        End Try
    End Sub

End Class
