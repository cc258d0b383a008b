' Builds QuickBooks requests through the QBFC library to add vendors, bills, vendor credits and
' received payments, sends them with QBSessionMgr.DoRequests, and writes the outcome back onto the
' caller's data row. Each public entry point gets a request set from GetLatestMsgSetRequest and
' sets OnError to continue. It then passes the set to a private Build...Rq helper that appends one
' add request, and reads only the first entry of the response list. Results follow one convention:
' Status becomes "Imported" on status code 0 and "Error" otherwise, with QuickBooks' status
' message kept on the row. When QBSessionMgr is Nothing, ConnectionFailure is thrown instead of
' returning a value.
Imports log4net
Imports QBFC8Lib
Imports VelvoTix.CommonClasses.CommonTables
Imports VelvoTix.CommonClasses
Imports AcctingBaseClass.AcctSoftCommon
Imports AcctingBaseClass
Imports System.IO


Partial Public Class QBProvider
    Inherits AcctSoftBaseClass

#Region "QB Link Constants"

    ''' <summary>
    ''' The members have explicit integer values, so reordering them does not change the numbers
    ''' they stand for.
    ''' </summary>
    Public Enum InvoiceTypes As Integer
        CreditMemo = 0
        Invoice = 1
        SalesReceipt = 2
        Payment = 3
    End Enum

#End Region

#Region "Vendor Related Functions"

    ''' <summary>
    ''' Appends one VendorAdd request to the set. Name is always sent; every other field is set only
    ''' when non-empty, so blank fields stay unset in the request rather than being sent as empty
    ''' strings. If the set is Nothing, the method returns without appending anything.
    ''' </summary>
    Private Sub BuildVendorAddRq(ByRef requestMsgSet As IMsgSetRequest, ByVal iVendor As VendorsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If requestMsgSet Is Nothing Then Exit Sub
        Dim VendorAdd As IVendorAdd
        VendorAdd = requestMsgSet.AppendVendorAddRq()
        'Set field value for Name 
        VendorAdd.Name.SetValue(iVendor.Name)
        If Not String.IsNullOrEmpty(iVendor.Company) Then VendorAdd.CompanyName.SetValue(iVendor.Company)
        If Not String.IsNullOrEmpty(iVendor.AccountNumber) Then VendorAdd.AccountNumber.SetValue(iVendor.AccountNumber)
        If Not String.IsNullOrEmpty(iVendor.Email) Then VendorAdd.Email.SetValue(iVendor.Email)
        If Not String.IsNullOrEmpty(iVendor.Phone) Then VendorAdd.Phone.SetValue(iVendor.Phone)
        ' Set field value for Address : VendorAddress
        If Not String.IsNullOrEmpty(iVendor.BillAddr1) Then VendorAdd.VendorAddress.Addr1.SetValue(iVendor.BillAddr1)
        If Not String.IsNullOrEmpty(iVendor.BillAddr2) Then VendorAdd.VendorAddress.Addr2.SetValue(iVendor.BillAddr2)
        If Not String.IsNullOrEmpty(iVendor.BillCity) Then VendorAdd.VendorAddress.City.SetValue(iVendor.BillCity)
        If Not String.IsNullOrEmpty(iVendor.BillState) Then VendorAdd.VendorAddress.State.SetValue(iVendor.BillState)
        If Not String.IsNullOrEmpty(iVendor.BillPostalCode) Then VendorAdd.VendorAddress.PostalCode.SetValue(iVendor.BillPostalCode)
        If Not String.IsNullOrEmpty(iVendor.Country) Then VendorAdd.VendorAddress.Country.SetValue(iVendor.Country)
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

    End Sub
#End Region


#Region "Legacy Bill Functions"
    ''' <summary>
    ''' Adds a bill whose expense lines come from the row itself. Returns True only when the first
    ''' response has status code 0. It returns False when the response set or list is Nothing. On a
    ''' nonzero status it records the error on the row and falls out of the Try, so the function
    ''' returns VB's default False. Exceptions are logged and rethrown.
    ''' </summary>
    Function AddBill(ByRef iBill As BillsRow, ByVal iIncludeVAT As Boolean) As Boolean
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As IMsgSetRequest
                requestMsgSet = GetLatestMsgSetRequest()
                ' With roeContinue, QuickBooks keeps processing the remaining requests after one
                ' fails. The outcome here is judged from the first response only.
                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                BuildBillAddRq(requestMsgSet, iBill, iIncludeVAT)
                log.Debug(requestMsgSet.ToXMLString())
                Dim responseMsgSet As IMsgSetResponse
                'Do the request and get the response message set object
                responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
                If responseMsgSet Is Nothing Then
                    Return False
                End If
                log.Debug(responseMsgSet.ToXMLString())
                Dim responseList As IResponseList
                responseList = responseMsgSet.ResponseList
                If responseList Is Nothing Then
                    Return False
                End If
                ' Any nonzero code counts as failure, and QuickBooks' message is copied to
                ' StatusMsg for the caller to show.
                If responseList.GetAt(0).StatusCode = 0 Then
                    iBill.Status = "Imported"
                    iBill.StatusMsg = ""
                    Return True
                Else
                    'The statuscode is not zero
                    iBill.Status = "Error"
                    iBill.StatusMsg = responseList.GetAt(0).StatusMessage
                End If
            Else
                Throw New ConnectionFailure
            End If
            ' This exit log runs only on the nonzero-status path, because the success and Nothing
            ' paths return earlier.
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Catch ex As Exception
            log.Error(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Fills the bill header from the row, then chooses between two ways of building expense lines
    ''' based on the length of ExpenseList. Each header field is set only when its ToString form is
    ''' non-empty.
    ''' </summary>
    Private Sub BuildBillAddRq(ByRef requestMsgSet As IMsgSetRequest, ByVal iBill As BillsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If requestMsgSet Is Nothing Then Exit Sub
        Dim BillAdd As IBillAdd
        BillAdd = requestMsgSet.AppendBillAddRq()
        'Set field value for Name 
        BillAdd.VendorRef.FullName.SetValue(iBill.Vendor)

        If iBill.DateDue.ToString.Length > 0 Then BillAdd.DueDate.SetValue(iBill.DateDue)
        If iBill.DateAdd.ToString.Length > 0 Then BillAdd.TxnDate.SetValue(iBill.DateAdd)
        If iBill.Memo.ToString.Length > 0 Then BillAdd.Memo.SetValue(iBill.Memo)
        If iBill.RefNo.ToString.Length > 0 Then BillAdd.RefNumber.SetValue(iBill.RefNo)
        ' IsTaxIncluded is set only when true. When false, the field is left out of the request
        ' instead of being sent as False.
        If iIncludeVAT Then BillAdd.IsTaxIncluded.SetValue(True)
        If iBill.SalesTaxRef.ToString.Length > 0 Then
            BillAdd.SalesTaxCodeRef.FullName.SetValue(iBill.SalesTaxRef)
        End If
        If iBill.Terms.ToString.Length > 0 Then
            BillAdd.TermsRef.FullName.SetValue(iBill.Terms)
        End If
        ' An ExpenseList of length 0 or 1 (for example "" or a single character) is treated as "no
        ' list". The bill then gets one line built from ExpAccount and Amount, with the amount
        ' unchanged.
        If iBill.ExpenseList.ToString.Length <= 1 Then
            Dim ExpenseLineAdd As IExpenseLineAdd
            ExpenseLineAdd = BillAdd.ExpenseLineAddList.Append()
            ExpenseLineAdd.AccountRef.FullName.SetValue(iBill.ExpAccount)
            ExpenseLineAdd.Amount.SetValue(iBill.Amount)
            ' For strings, VB's <> Nothing is false both for Nothing and for "", so an empty class
            ' name is skipped.
            If iBill.BillClass <> Nothing Then ExpenseLineAdd.ClassRef.FullName.SetValue(iBill.BillClass)
        Else
            Dim InvDS As DataSet = New DataSet
            Dim SR As StringReader = New StringReader(iBill.ExpenseList)
            ' ReadXml infers the schema from the XML text. Each row of the first table becomes one
            ' expense line and must supply ExpAccount, Customer, Memo, TrnClass and Amount
            ' columns; indexing a column that is not there throws.
            InvDS.ReadXml(SR)
            Dim i As Integer
            For i = 0 To InvDS.Tables(0).Rows.Count - 1
                Dim ExpenseLineAdd As IExpenseLineAdd
                ExpenseLineAdd = BillAdd.ExpenseLineAddList.Append()
                ExpenseLineAdd.AccountRef.FullName.SetValue(InvDS.Tables(0).Rows(i).Item("ExpAccount"))
                ' A DataRow returns DBNull rather than Nothing for missing values. DBNull.ToString
                ' is empty, so the length test is what actually skips blank customers, memos and
                ' classes.
                If Not InvDS.Tables(0).Rows(i).Item("Customer") Is Nothing AndAlso InvDS.Tables(0).Rows(i).Item("Customer").ToString.Length > 0 Then
                    ExpenseLineAdd.CustomerRef.FullName.SetValue(InvDS.Tables(0).Rows(i).Item("Customer"))
                End If
                If Not InvDS.Tables(0).Rows(i).Item("Memo") Is Nothing AndAlso InvDS.Tables(0).Rows(i).Item("Memo").ToString.Length > 0 Then ExpenseLineAdd.Memo.SetValue(InvDS.Tables(0).Rows(i).Item("Memo"))
                If Not InvDS.Tables(0).Rows(i).Item("TrnClass") Is Nothing AndAlso InvDS.Tables(0).Rows(i).Item("TrnClass").ToString.Length > 0 Then ExpenseLineAdd.ClassRef.FullName.SetValue(InvDS.Tables(0).Rows(i).Item("TrnClass"))
                ' The cell value is converted implicitly to Decimal from the value ReadXml loaded.
                Dim Amount As Decimal = InvDS.Tables(0).Rows(i).Item("Amount")
                ' The sign is flipped on every list line, so an XML Amount of 125.50 becomes a
                ' line of -125.50. This differs from the single-line path, which sends Amount as
                ' it is.
                Amount *= CDec(-1.0)
                ExpenseLineAdd.Amount.SetValue(Amount)
            Next
        End If

        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub
    ''' <summary>
    ''' Overload taking a typed expense-line table. It follows the same send and result flow as the
    ''' other AddBill, including the default False on a nonzero status, and differs only in the
    ''' builder it calls.
    ''' </summary>
    Function AddBill(ByRef iBill As BillsRow, ByVal expenselines As VelvoTix.CommonClasses.CommonTables.ExpenseLineDataTable, ByVal iIncludeVAT As Boolean) As Boolean
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As IMsgSetRequest
                requestMsgSet = GetLatestMsgSetRequest()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                BuildBillAddRq(requestMsgSet, iBill, expenselines, iIncludeVAT)
                log.Debug(requestMsgSet.ToXMLString())
                Dim responseMsgSet As IMsgSetResponse
                'Do the request and get the response message set object
                responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
                If responseMsgSet Is Nothing Then
                    Return False
                End If
                log.Debug(responseMsgSet.ToXMLString())
                Dim responseList As IResponseList
                responseList = responseMsgSet.ResponseList
                If responseList Is Nothing Then
                    Return False
                End If
                If responseList.GetAt(0).StatusCode = 0 Then
                    iBill.Status = "Imported"
                    iBill.StatusMsg = ""
                    Return True
                Else
                    'The statuscode is not zero
                    iBill.Status = "Error"
                    iBill.StatusMsg = responseList.GetAt(0).StatusMessage
                End If
            Else
                Throw New ConnectionFailure
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Catch ex As Exception
            log.Error(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds the bill header like the legacy builder, with APAccountRef added, then appends one
    ''' expense line per row of expenselines. Amounts are sent as given, not negated. An empty table
    ''' yields a bill with no expense lines.
    ''' </summary>
    Private Sub BuildBillAddRq(ByRef requestMsgSet As IMsgSetRequest, ByVal billrow As BillsRow, ByVal expenselines As VelvoTix.CommonClasses.CommonTables.ExpenseLineDataTable, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If requestMsgSet Is Nothing Then Exit Sub
        Dim BillAdd As IBillAdd
        BillAdd = requestMsgSet.AppendBillAddRq()
        'Set field value for Name 
        BillAdd.VendorRef.FullName.SetValue(billrow.Vendor)

        If billrow.APAccount.ToString.Length > 0 Then BillAdd.APAccountRef.FullName.SetValue(billrow.APAccount)
        If billrow.DateDue.ToString.Length > 0 Then BillAdd.DueDate.SetValue(billrow.DateDue)
        If billrow.DateAdd.ToString.Length > 0 Then BillAdd.TxnDate.SetValue(billrow.DateAdd)
        If billrow.Memo.ToString.Length > 0 Then BillAdd.Memo.SetValue(billrow.Memo)
        If billrow.RefNo.ToString.Length > 0 Then BillAdd.RefNumber.SetValue(billrow.RefNo)
        If iIncludeVAT Then BillAdd.IsTaxIncluded.SetValue(True)
        If billrow.SalesTaxRef.ToString.Length > 0 Then

            BillAdd.SalesTaxCodeRef.FullName.SetValue(billrow.SalesTaxRef)
        End If
        If billrow.Terms.ToString.Length > 0 Then
            BillAdd.TermsRef.FullName.SetValue(billrow.Terms)
        End If
        For i As Integer = 0 To expenselines.Count - 1
            Dim ExpenseLineAdd As IExpenseLineAdd
            ExpenseLineAdd = BillAdd.ExpenseLineAddList.Append()
            ExpenseLineAdd.AccountRef.FullName.SetValue(expenselines(i).AccountRef)
            If Not String.IsNullOrEmpty(expenselines(i).CustomerRef) Then
                ExpenseLineAdd.CustomerRef.FullName.SetValue(expenselines(i).CustomerRef)
                ' Billable status is set only when the line has a customer: bsBillable when
                ' Billable is true, otherwise bsNotBillable. The ElseIf repeats the outer test, so
                ' inside this block it always holds.
                If expenselines(i).Billable Then
                    ExpenseLineAdd.BillableStatus.SetValue(ENBillableStatus.bsBillable)
                ElseIf Not String.IsNullOrEmpty(expenselines(i).CustomerRef) Then
                    ExpenseLineAdd.BillableStatus.SetValue(ENBillableStatus.bsNotBillable)
                End If
            End If
            If Not String.IsNullOrEmpty(expenselines(i).Memo) Then ExpenseLineAdd.Memo.SetValue(expenselines(i).Memo)
            If Not String.IsNullOrEmpty(expenselines(i).ClassRef) Then ExpenseLineAdd.ClassRef.FullName.SetValue(expenselines(i).ClassRef)
            ExpenseLineAdd.Amount.SetValue(expenselines(i).Amount)
        Next

        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

    End Sub
    ''' <summary>
    ''' Same flow as AddBill, but with no logging and no Try/Catch, so exceptions reach the caller
    ''' unlogged. A nonzero status returns False explicitly after Status and StatusMsg are recorded
    ''' on the row.
    ''' </summary>
    Function AddVendorCredit(ByRef iBill As BillsRow, ByVal expenselines As VelvoTix.CommonClasses.CommonTables.ExpenseLineDataTable, ByVal iIncludeVAT As Boolean) As Boolean
        If Not QBSessionMgr Is Nothing Then
            Dim requestMsgSet As IMsgSetRequest
            requestMsgSet = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            BuildVendorCreditAddRq(requestMsgSet, iBill, expenselines, iIncludeVAT)
            Dim responseMsgSet As IMsgSetResponse
            'Do the request and get the response message set object
            responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
            If responseMsgSet Is Nothing Then
                Return False
            End If
            Dim responseList As IResponseList
            responseList = responseMsgSet.ResponseList
            If responseList Is Nothing Then
                Return False
            End If
            If responseList.GetAt(0).StatusCode = 0 Then
                iBill.Status = "Imported"
                iBill.StatusMsg = ""
                Return True
            Else
                'The statuscode is not zero
                iBill.Status = "Error"
                iBill.StatusMsg = responseList.GetAt(0).StatusMessage
                Return False
            End If
        Else
            Throw New ConnectionFailure
        End If


    End Function
    ''' <summary>
    ''' Mirrors the typed-table bill builder, but appends a VendorCreditAdd. No DueDate is set, and
    ''' expense amounts are passed through unchanged.
    ''' </summary>
    Private Sub BuildVendorCreditAddRq(ByRef requestMsgSet As IMsgSetRequest, ByVal billrow As BillsRow, ByVal expenselines As VelvoTix.CommonClasses.CommonTables.ExpenseLineDataTable, ByVal iIncludeVAT As Boolean)
        If requestMsgSet Is Nothing Then Exit Sub
        Dim VendorCreditAdd As IVendorCreditAdd
        VendorCreditAdd = requestMsgSet.AppendVendorCreditAddRq()
        'Set field value for Name 
        VendorCreditAdd.VendorRef.FullName.SetValue(billrow.Vendor)
        If billrow.APAccount.ToString.Length > 0 Then VendorCreditAdd.APAccountRef.FullName.SetValue(billrow.APAccount)
        'a) there is no due date

        If billrow.DateAdd.ToString.Length > 0 Then VendorCreditAdd.TxnDate.SetValue(billrow.DateAdd)
        If billrow.Memo.ToString.Length > 0 Then VendorCreditAdd.Memo.SetValue(billrow.Memo)
        If billrow.RefNo.ToString.Length > 0 Then VendorCreditAdd.RefNumber.SetValue(billrow.RefNo)
        If iIncludeVAT Then VendorCreditAdd.IsTaxIncluded.SetValue(True)
        If billrow.SalesTaxRef.ToString.Length > 0 Then
            VendorCreditAdd.SalesTaxCodeRef.FullName.SetValue(billrow.SalesTaxRef)
        End If
        If billrow.Terms.ToString.Length > 0 Then
            ' The CObj cast makes this a late-bound call, so TermsRef is looked up on the
            ' underlying COM object at run time rather than checked against IVendorCreditAdd at
            ' compile time.
            CObj(VendorCreditAdd).TermsRef.FullName.SetValue(billrow.Terms)
        End If
        For i As Integer = 0 To expenselines.Count - 1
            Dim ExpenseLineAdd As IExpenseLineAdd
            ExpenseLineAdd = VendorCreditAdd.ExpenseLineAddList.Append()
            ExpenseLineAdd.AccountRef.FullName.SetValue(expenselines(i).AccountRef)
            If Not String.IsNullOrEmpty(expenselines(i).CustomerRef) Then
                ExpenseLineAdd.CustomerRef.FullName.SetValue(expenselines(i).CustomerRef)
                If expenselines(i).Billable Then
                    ExpenseLineAdd.BillableStatus.SetValue(ENBillableStatus.bsBillable)
                ElseIf Not String.IsNullOrEmpty(expenselines(i).CustomerRef) Then
                    ExpenseLineAdd.BillableStatus.SetValue(ENBillableStatus.bsNotBillable)
                End If
            End If
            If Not String.IsNullOrEmpty(expenselines(i).Memo) Then ExpenseLineAdd.Memo.SetValue(expenselines(i).Memo)
            If Not String.IsNullOrEmpty(expenselines(i).ClassRef) Then ExpenseLineAdd.ClassRef.FullName.SetValue(expenselines(i).ClassRef)
            ExpenseLineAdd.Amount.SetValue(expenselines(i).Amount)
        Next
    End Sub

#End Region

#Region "Bank Transactions Related code"
    ''' <summary>
    ''' Sends a single receive-payment request for a bank transaction. The result is not returned:
    ''' ParseRspStatus writes the status, message and transaction ID onto iBankTran. Exceptions are
    ''' logged and rethrown.
    ''' </summary>
    Public Overrides Sub ReceivePayment(ByRef iBankTran As BankTransactionsRow, ByVal iMemo As String, ByVal iAutoApply As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As IMsgSetRequest
                requestMsgSet = GetLatestMsgSetRequest()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                BuildReceivePaymentRq(requestMsgSet, iBankTran, iMemo, iAutoApply)
                log.Debug(requestMsgSet.ToXMLString())
                Dim responseMsgSet As IMsgSetResponse
                'Do the request and get the response message set object
                responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString())
                ParseRspStatus(responseMsgSet, iBankTran)
            Else
                Throw New ConnectionFailure
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Catch ex As Exception
            log.Error(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Clears the set first, so it holds only this payment. That keeps response 0 in ParseRspStatus
    ''' matched to this request. The customer comes from Payee and the payment method from Name,
    ''' which is set only when non-empty.
    ''' </summary>
    Private Sub BuildReceivePaymentRq(ByRef requestMsgSet As IMsgSetRequest, ByRef iBankTran As BankTransactionsRow, ByVal iMemo As String, ByVal iAutoApply As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        requestMsgSet.ClearRequests()
        Dim ReceivePaymentAdd As IReceivePaymentAdd
        ReceivePaymentAdd = requestMsgSet.AppendReceivePaymentAddRq()
        ReceivePaymentAdd.TxnDate.SetValue(iBankTran.TranDate)
        ReceivePaymentAdd.RefNumber.SetValue(iBankTran.RefNo)
        ReceivePaymentAdd.TotalAmount.SetValue(iBankTran.Amount)
        ReceivePaymentAdd.Memo.SetValue(iMemo)
        ReceivePaymentAdd.CustomerRef.FullName.SetValue(iBankTran.Payee)
        If Not String.IsNullOrEmpty(iBankTran.Name) Then
            ReceivePaymentAdd.PaymentMethodRef.FullName.SetValue(iBankTran.Name)
        End If
        ' Application of the payment is either/or. When AcctSoftID has a non-empty string form,
        ' the full Amount is applied to that single transaction ID. Otherwise, if the row's
        ' AutoApply field is true, QuickBooks is asked to auto-apply. If neither holds, no
        ' application is set.
        If Not String.IsNullOrEmpty(iBankTran.AcctSoftID.ToString) Then
            Dim AppliedToTxnAdd As IAppliedToTxnAdd
            AppliedToTxnAdd = ReceivePaymentAdd.ORApplyPayment.AppliedToTxnAddList.Append()
            AppliedToTxnAdd.TxnID.SetValue(iBankTran.AcctSoftID)
            AppliedToTxnAdd.PaymentAmount.SetValue(iBankTran.Amount)
        ElseIf iBankTran.AutoApply Then
            ReceivePaymentAdd.ORApplyPayment.IsAutoApply.SetValue(True)
        End If
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub
    ''' <summary>
    ''' Reads the first response and updates the row. If the response set or list is Nothing, it
    ''' returns without touching the row. On status 0 it marks the row Imported. For six
    ''' add-response types (check, deposit, receive payment, bill payment check, credit card charge,
    ''' credit card credit) it also reads the new TxnID from Detail and stores it in both AcctSoftID
    ''' and TxnID. Any other response type is marked Imported with no ID stored.
    ''' </summary>
    Private Sub ParseRspStatus(ByVal responseMsgSet As IMsgSetResponse, ByRef iBankTran As BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        If responseMsgSet Is Nothing Then Exit Sub
        Dim rsList As IResponseList
        rsList = responseMsgSet.ResponseList
        If rsList Is Nothing Then Exit Sub
        'For this case, rsList will only contain one element since we only sent one request
        Dim rs As IResponse
        rs = rsList.GetAt(0)
        If rs.StatusCode = 0 Then
            iBankTran.Status = "Imported"
            If rs.Type.GetValue() = ENResponseType.rtCheckAddRs Then
                Dim chkRet As ICheckRet
                ' Detail is assigned to the Ret interface that matches the response type checked
                ' just above. A mismatched pair would fail at this cast.
                chkRet = rs.Detail
                iBankTran.AcctSoftID = chkRet.TxnID.GetValue()
                iBankTran.TxnID = chkRet.TxnID.GetValue()
            ElseIf rs.Type.GetValue() = ENResponseType.rtDepositAddRs Then
                Dim depRet As IDepositRet
                depRet = rs.Detail
                iBankTran.AcctSoftID = depRet.TxnID.GetValue()
                iBankTran.TxnID = depRet.TxnID.GetValue()
            ElseIf rs.Type.GetValue() = ENResponseType.rtReceivePaymentAddRs Then
                Dim inRet As IReceivePaymentRet
                inRet = rs.Detail
                iBankTran.AcctSoftID = inRet.TxnID.GetValue()
                iBankTran.TxnID = inRet.TxnID.GetValue()
            ElseIf rs.Type.GetValue() = ENResponseType.rtBillPaymentCheckAddRs Then
                Dim billPayCheckRet As IBillPaymentCheckRet
                billPayCheckRet = rs.Detail
                iBankTran.AcctSoftID = billPayCheckRet.TxnID.GetValue()
                iBankTran.TxnID = billPayCheckRet.TxnID.GetValue()
            ElseIf rs.Type.GetValue() = ENResponseType.rtCreditCardChargeAddRs Then
                Dim ccpay As ICreditCardChargeRet
                ccpay = rs.Detail
                iBankTran.AcctSoftID = ccpay.TxnID.GetValue()
                iBankTran.TxnID = ccpay.TxnID.GetValue()
            ElseIf rs.Type.GetValue() = ENResponseType.rtCreditCardCreditAddRs Then
                Dim crcardcred As ICreditCardCreditRet
                crcardcred = rs.Detail
                iBankTran.AcctSoftID = crcardcred.TxnID.GetValue()
                iBankTran.TxnID = crcardcred.TxnID.GetValue()
            End If
        Else
            'The statuscode is not zero
            iBankTran.Status = "Error"
            ' On failure only Status and Message change, so any earlier AcctSoftID or TxnID on the
            ' row stays as it was.
            iBankTran.Message = rs.StatusMessage
        End If
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub

#End Region

End Class
