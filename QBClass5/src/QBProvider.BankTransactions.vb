' Builds and sends requests through the QBFC5 interop for QBProvider's bank-side transactions, and
' reads credit card charges and credits back into BankTransactionsDataTable rows.
' InsertBankTransaction is the write entry point: it trims the reference number and dispatches on
' TranType to an add method. The add methods shown take a request set from GetLatestMsgSetRequest,
' set stop-on-error, fill it through a Build...Rq method, send it with QBSessionMgr.DoRequests and
' pass the responses with the row to ParseRspStatus. Multi-line transactions carry their lines as
' an XML string in TranItems, which the builders load into a DataSet and read from its first
' table. On the read side, the query builders filter by transaction date only, and the Get methods
' parse each returned record and keep the rows whose account matches the requested name.
Imports System.Linq
Imports System.Xml
Imports AcctingBaseClass.AcctSoftCommon
Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonMethods
Imports VelvoTix.CommonClasses.CommonTables
Imports System.Reflection
Imports System.IO
Imports log4net

Partial Public Class QBProvider
    Inherits AcctingBaseClass.AcctSoftBaseClass

#Region "Functions derived from AcctSoftBaseClass"

#Region "Deposits"

    ''' <summary>
    ''' Fills a single DepositAdd request from the row after discarding any requests already in the
    ''' set. A deposit gets either one line built from the row's own Account, Payee or CustomerJob,
    ''' Amount and TranClass fields, or, when TranItems holds XML, one line per row of that XML's
    ''' first table. A null request set makes the method return without appending anything.
    ''' </summary>
    Private Sub BuildDepositAddRq(ByRef requestMsgSet As Interop.QBFC5.IMsgSetRequest, ByVal iBankTran As BankTransactionsRow)
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Dim depositAdd As Interop.QBFC5.IDepositAdd
        Dim depositLineAdd As Interop.QBFC5.IDepositLineAdd
        Dim ds As DataSet
        Dim insertValue As String
        Dim i As Integer

        Try

            If requestMsgSet Is Nothing Then
                Exit Sub
            End If

            ' Clearing first means the set carries only this deposit request.
            requestMsgSet.ClearRequests()

            depositAdd = requestMsgSet.AppendDepositAddRq
            depositAdd.TxnDate.SetValue(iBankTran.TranDate)
            depositAdd.DepositToAccountRef.FullName.SetValue(iBankTran.BankAcct)
            depositAdd.Memo.SetValue(iBankTran.Memo)

            ' The single-line path is taken only when there is no item XML and an account is
            ' named; every other case goes to the XML path below.
            If (String.IsNullOrEmpty(iBankTran.TranItems) AndAlso (iBankTran.Account.ToString.Length > 0)) Then

                depositLineAdd = depositAdd.DepositLineAddList.Append

                depositLineAdd.ORDepositLineAdd.DepositInfo.AccountRef.FullName.SetValue(iBankTran.Account)

                ' Payee and CustomerJob both write the same EntityRef, so when both are filled,
                ' CustomerJob is the value written second.
                If Not String.IsNullOrEmpty(iBankTran.Payee) Then
                    depositLineAdd.ORDepositLineAdd.DepositInfo.EntityRef.FullName.SetValue(iBankTran.Payee)
                End If

                If Not String.IsNullOrEmpty(iBankTran.CustomerJob) Then
                    depositLineAdd.ORDepositLineAdd.DepositInfo.EntityRef.FullName.SetValue(iBankTran.CustomerJob)
                End If

                depositLineAdd.ORDepositLineAdd.DepositInfo.Amount.SetValue(Convert.ToDouble(iBankTran.Amount))

                ' In VB, comparing a string with Nothing treats Nothing as an empty string, so an
                ' empty TranClass is skipped as well as a null one.
                If iBankTran.TranClass <> Nothing Then
                    depositLineAdd.ORDepositLineAdd.DepositInfo.ClassRef.FullName.SetValue(iBankTran.TranClass)
                End If
            Else
                ' ReadXml infers a schema in which the repeating element becomes Tables(0) and its
                ' child elements become columns such as TXNID, Account and Amount. DTDs are
                ' prohibited and no resolver is given, so the reader loads no external resources.
                ds = New DataSet
                Dim sr As New System.IO.StringReader(iBankTran.TranItems)
                ds.ReadXml(XmlReader.Create(sr, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))

                For i = 0 To ds.Tables(0).Rows.Count - 1
                    depositLineAdd = depositAdd.DepositLineAddList.Append

                    ' A row carrying a TXNID becomes a payment line that refers to an existing
                    ' payment transaction by its ID. Otherwise the row describes a new deposit
                    ' line from its Account, CustomerJob, Amount, Memo and TranClass columns.
                    If ds.Tables(0).Rows(i).Item("TXNID") <> Nothing Then

                        ' XmlConvert.DecodeName reverses _xHHHH_ escapes, e.g. 'A_x0020_B' becomes
                        ' 'A B', so names that were escaped when the XML was written come back in
                        ' their original form.
                        insertValue = XmlConvert.DecodeName(CType(ds.Tables(0).Rows(i).Item("TXNID"), String))
                        depositLineAdd.ORDepositLineAdd.PaymentLine.PaymentTxnID.SetValue(insertValue)
                    Else

                        insertValue = XmlConvert.DecodeName(CType(ds.Tables(0).Rows(i).Item("Account"), String))
                        If Not String.IsNullOrEmpty(insertValue) Then
                            depositLineAdd.ORDepositLineAdd.DepositInfo.AccountRef.FullName.SetValue(insertValue)
                        End If

                        insertValue = XmlConvert.DecodeName(CType(ds.Tables(0).Rows(i).Item("CustomerJob"), String))
                        If Not String.IsNullOrEmpty(insertValue) Then
                            depositLineAdd.ORDepositLineAdd.DepositInfo.EntityRef.FullName.SetValue(insertValue)
                        End If


                        ' The decoded amount text is converted with CType to Double, so a
                        ' non-numeric value raises an exception that the Catch below logs and
                        ' rethrows.
                        insertValue = XmlConvert.DecodeName(CType(ds.Tables(0).Rows(i).Item("Amount"), String))
                        If Not String.IsNullOrEmpty(insertValue) Then
                            depositLineAdd.ORDepositLineAdd.DepositInfo.Amount.SetValue(CType(insertValue, Double))
                        End If

                        insertValue = XmlConvert.DecodeName(CType(ds.Tables(0).Rows(i).Item("Memo"), String))
                        If Not String.IsNullOrEmpty(insertValue) Then
                            depositLineAdd.ORDepositLineAdd.DepositInfo.Memo.SetValue(insertValue)
                        End If

                        ' TranClass is checked for presence and for non-empty text before
                        ' decoding, so a blank cell leaves ClassRef unset.
                        If Not ds.Tables(0).Rows(i).Item("TranClass") Is Nothing Then
                            If ds.Tables(0).Rows(i).Item("TranClass").ToString.Length > 0 Then
                                insertValue = XmlConvert.DecodeName(CType(ds.Tables(0).Rows(i).Item("TranClass"), String))
                                depositLineAdd.ORDepositLineAdd.DepositInfo.ClassRef.FullName.SetValue(insertValue)
                            End If
                        End If

                    End If
                Next
            End If

            log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)

        Catch ex As Exception
            ' Errors are logged and rethrown so the caller sees the failure; by then the request
            ' set may already hold a partly filled deposit.
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub

#End Region

#Region "Bank Transactions"

    ''' <summary>
    ''' Sends one bill payment by check for the row and hands the outcome to ParseRspStatus. The
    ''' request set is told to stop on the first error, and a missing session raises
    ''' ConnectionFailure before anything is built.
    ''' </summary>
    Private Sub AddBillPayment(ByRef iBankTran As BankTransactionsRow)
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                Dim reqMsgSet As Interop.QBFC5.IMsgSetRequest = GetLatestMsgSetRequest()
                reqMsgSet.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeStop

                ' BuildBillPmtAddRq does not call ClearRequests, so it appends to whatever the set
                ' from GetLatestMsgSetRequest already holds.
                BuildBillPmtAddRq(reqMsgSet, iBankTran)
                log.Debug(reqMsgSet.ToXMLString)
                Dim oResponses As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(reqMsgSet)
                log.Debug(oResponses.ToXMLString)
                ParseRspStatus(oResponses, iBankTran)
            Else
                Throw New ConnectionFailure()
            End If
            log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Catch ex As Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Appends a BillPaymentCheckAdd that pays the bills listed in TranItems out of BankAcct.
    ''' TranItems must hold XML whose first table has TXNID and AMT columns; each row becomes an
    ''' applied-to entry that pays that bill transaction the given amount.
    ''' </summary>
    Private Sub BuildBillPmtAddRq(ByVal requestMsgSet As Interop.QBFC5.IMsgSetRequest, ByRef iBankTran As BankTransactionsRow)
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Dim oBillPmtCheck As Interop.QBFC5.IBillPaymentCheckAdd
        Dim oAppliedToTxndd As Interop.QBFC5.IAppliedToTxnAdd
        Dim ds As DataSet
        Dim insertValue As String
        Dim i As Integer
        Dim sr As System.IO.StringReader

        Try
            oBillPmtCheck = requestMsgSet.AppendBillPaymentCheckAddRq()

            oBillPmtCheck.PayeeEntityRef.FullName.SetValue(iBankTran.Payee)
            oBillPmtCheck.TxnDate.SetValue(iBankTran.TranDate)
            oBillPmtCheck.BankAccountRef.FullName.SetValue(iBankTran.BankAcct)

            ' A reference number is written only when present, which picks the RefNumber side of
            ' the ORCheckPrint choice; otherwise that choice is left unset.
            If Not String.IsNullOrEmpty(iBankTran.RefNo) Then
                oBillPmtCheck.ORCheckPrint.RefNumber.SetValue(iBankTran.RefNo)
            End If

            ' The version check compares strings character by character: '3.0' passes while '2.1'
            ' and '2.0' do not, so Memo is sent only for versions that sort above 2.1.
            If QBXMLVersion > "2.1" Then
                oBillPmtCheck.Memo.SetValue(iBankTran.Memo)
            End If

            ds = New DataSet
            sr = New System.IO.StringReader(iBankTran.TranItems)
            ds.ReadXml(XmlReader.Create(sr, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))

            For i = 0 To ds.Tables(0).Rows.Count - 1
                'Get TxnID from datatable
                oAppliedToTxndd = oBillPmtCheck.AppliedToTxnAddList.Append

                ' Both values are decoded with XmlConvert.DecodeName before use; AMT is then
                ' converted to Double, e.g. '250.00' gives 250.0.
                insertValue = XmlConvert.DecodeName(CType(ds.Tables(0).Rows(i).Item("TXNID"), String))
                oAppliedToTxndd.TxnID.SetValue(insertValue)

                insertValue = XmlConvert.DecodeName(CType(ds.Tables(0).Rows(i).Item("AMT"), String))
                oAppliedToTxndd.PaymentAmount.SetValue(CType(insertValue, Double))
            Next

            log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)

        Catch ex As Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Writes a bank transaction: trims RefNo, then hands the row to the add method chosen by
    ''' TranType. iIncludeVAT reaches only the check path. The row is changed in place, so the
    ''' caller sees the shortened RefNo afterwards.
    ''' </summary>
    Public Overrides Sub InsertBankTransaction(ByRef iBankTran As BankTransactionsRow, _
                                               ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Try
            If QBSessionMgr Is Nothing Then Throw New ConnectionFailure

            ' Keeps only the last 11 characters of a longer reference, e.g. 'INV-2024-000123' (15
            ' characters) becomes '2024-000123'; a reference of 11 or fewer characters, or
            ' Nothing, is left alone.
            If (Not (iBankTran.RefNo) Is Nothing AndAlso (iBankTran.RefNo.Length > 11)) Then
                iBankTran.RefNo = iBankTran.RefNo.Substring(((iBankTran.RefNo.Length) - 11), 11)
            End If

            ' 'Check' and 'Cheque' both map to AddCheck. 'Paycheck', 'Sales_Receipt' and
            ' 'Sales_Tax' are accepted but send nothing, and any other value raises
            ' InvalidBankTransactionException.
            Select Case iBankTran.TranType
                Case "Check", "Cheque"
                    AddCheck(iBankTran, iIncludeVAT)
                Case "Deposit"
                    AddDeposit(iBankTran)
                Case "Bill Payment"
                    AddBillPayment(iBankTran)
                Case "Paycheck"
                Case "Payment"
                    ReceivePayment(iBankTran)
                Case "Sales_Receipt"
                Case "Sales_Tax"
                Case Else
                    Throw New InvalidBankTransactionException("Invalid Transaction Type")
            End Select

            log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)

        Catch ex As Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills a single ReceivePaymentAdd for the customer named in Payee after clearing any earlier
    ''' requests from the set, and deposits TotalAmount into BankAcct. ORApplyPayment takes one of
    ''' two forms. With no TranItems, the payment is auto-applied or not according to AutoApply.
    ''' Otherwise each item row becomes an explicit applied-to entry.
    ''' </summary>
    Private Sub BuildPmtDepositAddRq(ByRef requestMsgSet As Interop.QBFC5.IMsgSetRequest, ByVal iBankTran As BankTransactionsRow)
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Dim pmtAdd As Interop.QBFC5.IReceivePaymentAdd
        Dim oAppliedToTxndd As Interop.QBFC5.IAppliedToTxnAdd
        Dim ds As DataSet
        Dim i As Integer
        Dim sr As System.IO.StringReader

        Try
            requestMsgSet.ClearRequests()
            pmtAdd = requestMsgSet.AppendReceivePaymentAddRq

            pmtAdd.CustomerRef.FullName.SetValue(iBankTran.Payee)
            pmtAdd.TxnDate.SetValue(iBankTran.TranDate)
            pmtAdd.TotalAmount.SetValue(Convert.ToDouble(iBankTran.Amount))

            pmtAdd.Memo.SetValue(iBankTran.Memo)
            pmtAdd.DepositToAccountRef.FullName.SetValue(iBankTran.BankAcct)
            pmtAdd.RefNumber.SetValue(iBankTran.RefNo)

            If String.IsNullOrEmpty(iBankTran.TranItems) Then
                If iBankTran.AutoApply Then
                    pmtAdd.ORApplyPayment.IsAutoApply.SetValue(True)
                Else
                    pmtAdd.ORApplyPayment.IsAutoApply.SetValue(False)
                End If

                ' An AR account is named only on the auto-apply path, and only when Account has
                ' text.
                If Not String.IsNullOrEmpty(iBankTran.Account) Then
                    pmtAdd.ARAccountRef.FullName.SetValue(iBankTran.Account)
                End If
            Else
                ds = New DataSet
                sr = New System.IO.StringReader(iBankTran.TranItems)
                ds.ReadXml(XmlReader.Create(sr, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))

                For i = 0 To ds.Tables(0).Rows.Count - 1
                    'Get TxnID from datatable
                    oAppliedToTxndd = pmtAdd.ORApplyPayment.AppliedToTxnAddList.Append
                    ' Unlike the bill payment builder, TXNID and AMT are used as read, without
                    ' XmlConvert.DecodeName; AMT goes through CType to Double.
                    oAppliedToTxndd.TxnID.SetValue(CType(ds.Tables(0).Rows(i).Item("TXNID"), String))
                    oAppliedToTxndd.PaymentAmount.SetValue(CType(ds.Tables(0).Rows(i).Item("AMT"), Double))
                Next
            End If

            log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)

        Catch ex As Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Returns a new table filled by DoGeneralDetailReportQueryRq for the named account and date
    ''' range; this method adds no rows itself and has no Try block of its own.
    ''' </summary>
    Public Overrides Function GetCreditCardTransactions(ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date) As BankTransactionsDataTable
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Dim CCTrans As New BankTransactionsDataTable

        DoGeneralDetailReportQueryRq(CCTrans, iAcctName, iStartDate, iEndDate)
        Return CCTrans
    End Function

    ''' <summary>
    ''' Queries credit card charges dated from iStartDate to iEndDate and adds to CCTrans those
    ''' whose account equals iAcctName. Only the first response is read. Rows are added only when
    ''' that response has status 0, a detail object and the charge query response type; any other
    ''' case leaves CCTrans unchanged without raising an error.
    ''' </summary>
    Private Sub GetCCCharges(ByRef CCTrans As BankTransactionsDataTable, ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date)
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Dim bankTrans As BankTransactionsRow
        Dim i As Integer
        Try
            If Not QBSessionMgr Is Nothing Then

                Dim reqMsgSet As Interop.QBFC5.IMsgSetRequest = GetLatestMsgSetRequest()
                reqMsgSet.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeStop

                BuildCCChargeQueryRq(reqMsgSet, iAcctName, iStartDate, iEndDate)
                log.Debug(reqMsgSet.ToXMLString)
                Dim oResponses As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(reqMsgSet)
                log.Debug(oResponses.ToXMLString)

                Dim oResponse As Interop.QBFC5.IResponse = oResponses.ResponseList.GetAt(0)

                If oResponse.StatusCode = 0 Then
                    If Not oResponse.Detail Is Nothing Then
                        Dim responseType As Interop.QBFC5.ENResponseType = oResponse.Type.GetValue()
                        If responseType = Interop.QBFC5.ENResponseType.rtCreditCardChargeQueryRs Then
                            Dim oCCChargeRet As Interop.QBFC5.ICreditCardChargeRetList
                            oCCChargeRet = oResponse.Detail

                            ' The query has no account filter, so each charge is parsed into a
                            ' detached row and kept only when its BankAcct equals iAcctName by
                            ' String.Equals, which is case-sensitive: 'Card A' matches 'Card A'
                            ' but not 'CARD A'.
                            For i = 0 To oCCChargeRet.Count - 1
                                bankTrans = CCTrans.NewBankTransactionsRow
                                ParseCCChargeRet(oCCChargeRet.GetAt(i), bankTrans)
                                If bankTrans.BankAcct.Equals(iAcctName) Then
                                    CCTrans.AddBankTransactionsRow(bankTrans)
                                End If
                            Next
                        End If
                    End If
                End If
            Else
                Throw New System.Exception("Connection to QB required for retrieval of bank account transactions retrieval")
            End If

            log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)

        Catch ex As Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same flow as GetCCCharges for credit card credits: it sends a credit query for
    ''' the date range, reads only the first response and adds the rows parsed by ParseCCCreditRet
    ''' whose BankAcct equals iAcctName. Results reach the caller through CCTrans.
    ''' </summary>
    Private Function GetCCCredits(ByRef CCTrans As BankTransactionsDataTable, ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date) As ArrayList
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Dim bankTrans As BankTransactionsRow
        Dim i As Integer
        Try
            If Not QBSessionMgr Is Nothing Then

                Dim reqMsgSet As Interop.QBFC5.IMsgSetRequest = GetLatestMsgSetRequest()
                reqMsgSet.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeStop

                BuildCCCreditQueryRq(reqMsgSet, iAcctName, iStartDate, iEndDate)
                log.Debug(reqMsgSet.ToXMLString)
                Dim oResponses As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(reqMsgSet)
                log.Debug(oResponses.ToXMLString)
                Dim oResponse As Interop.QBFC5.IResponse = oResponses.ResponseList.GetAt(0)
                If oResponse.StatusCode = 0 Then
                    If Not oResponse.Detail Is Nothing Then
                        Dim responseType As Interop.QBFC5.ENResponseType = oResponse.Type.GetValue()
                        If responseType = Interop.QBFC5.ENResponseType.rtCreditCardCreditQueryRs Then
                            Dim oCCCreditRet As Interop.QBFC5.ICreditCardCreditRetList
                            oCCCreditRet = oResponse.Detail
                            For i = 0 To oCCCreditRet.Count - 1
                                bankTrans = CCTrans.NewBankTransactionsRow
                                ParseCCCreditRet(oCCCreditRet.GetAt(i), bankTrans)
                                If bankTrans.BankAcct.Equals(iAcctName) Then
                                    CCTrans.AddBankTransactionsRow(bankTrans)
                                End If
                            Next
                        End If
                    End If
                End If
            Else
                Throw New System.Exception("Connection to QB required for retrieval of bank account transactions retrieval")
            End If

            log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)

        Catch ex As Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Appends a charge query limited to transaction dates from lStartDate through lEndDate. The
    ''' filter holds dates only, so callers compare accounts after parsing. IncludeLineItems asks
    ''' for expense lines so that ParseCCChargeRet can read the account and class of a single-line
    ''' charge.
    ''' </summary>
    Private Sub BuildCCChargeQueryRq(ByVal requestMsgSet As Interop.QBFC5.IMsgSetRequest, ByVal lBank As String, ByVal lStartDate As Date, ByVal lEndDate As Date)
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        If requestMsgSet Is Nothing Then Exit Sub

        Dim oCCChargeQuery As Interop.QBFC5.ICreditCardChargeQuery
        oCCChargeQuery = requestMsgSet.AppendCreditCardChargeQueryRq()

        oCCChargeQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(lStartDate)
        oCCChargeQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(lEndDate)

        oCCChargeQuery.IncludeLineItems.SetValue(True)

        log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' The credit counterpart of BuildCCChargeQueryRq: it uses the same date-only filter, requests
    ''' line items, and returns without appending when the request set is null.
    ''' </summary>
    Private Sub BuildCCCreditQueryRq(ByVal requestMsgSet As Interop.QBFC5.IMsgSetRequest, ByVal lBank As String, ByVal lStartDate As Date, ByVal lEndDate As Date)
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        If requestMsgSet Is Nothing Then Exit Sub

        Dim oCCCreditQuery As Interop.QBFC5.ICreditCardCreditQuery
        oCCCreditQuery = requestMsgSet.AppendCreditCardCreditQueryRq()

        oCCCreditQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(lStartDate)
        oCCCreditQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(lEndDate)

        oCCCreditQuery.IncludeLineItems.SetValue(True)

        log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' Copies one charge record into bankTrans, marking it as type 'CC' with Status 'QB' and
    ''' setting the record's TxnID and date. Optional fields are copied only when present, so absent
    ''' ones keep whatever the new row held.
    ''' </summary>
    Public Sub ParseCCChargeRet(ByVal iCCCharrgeRet As Interop.QBFC5.ICreditCardChargeRet, ByRef bankTrans As BankTransactionsRow)
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        If Not iCCCharrgeRet.AccountRef.FullName Is Nothing Then
            bankTrans.BankAcct = iCCCharrgeRet.AccountRef.FullName.GetValue
        End If

        bankTrans.TranType = "CC"

        If Not iCCCharrgeRet.PayeeEntityRef Is Nothing Then
            bankTrans.Payee = iCCCharrgeRet.PayeeEntityRef.FullName.GetValue
        End If

        If Not iCCCharrgeRet.Amount Is Nothing Then
            ' Charges are stored as negative amounts, e.g. a charge of 125.50 is stored as
            ' -125.50, while ParseCCCreditRet keeps credits positive.
            bankTrans.Amount = -1.0R * iCCCharrgeRet.Amount.GetValue
        End If

        If Not iCCCharrgeRet.Memo Is Nothing Then
            bankTrans.Memo = iCCCharrgeRet.Memo.GetValue
        End If

        If Not iCCCharrgeRet.RefNumber Is Nothing Then
            bankTrans.RefNo = iCCCharrgeRet.RefNumber.GetValue
        End If

        ' With exactly one expense line, that line's account and class describe the charge. Any
        ' other count, including zero, is shown as '--Split--' with no class. When the list is
        ' absent, Account is not set.
        If Not iCCCharrgeRet.ExpenseLineRetList Is Nothing Then
            If iCCCharrgeRet.ExpenseLineRetList.Count = 1 Then
                bankTrans.Account = iCCCharrgeRet.ExpenseLineRetList.GetAt(0).AccountRef.FullName.GetValue
                If Not iCCCharrgeRet.ExpenseLineRetList.GetAt(0).ClassRef Is Nothing Then
                    bankTrans.TranClass = iCCCharrgeRet.ExpenseLineRetList.GetAt(0).ClassRef.FullName.GetValue
                End If
            Else
                bankTrans.Account = "--Split--"
            End If
        End If

        bankTrans.TranDate = iCCCharrgeRet.TxnDate.GetValue
        bankTrans.TxnID = iCCCharrgeRet.TxnID.GetValue
        bankTrans.Status = "QB"

        log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' Mirrors ParseCCChargeRet for credit records: the type is 'CC Credit', the amount keeps the
    ''' sign it was returned with, and the same rule of single-line account versus '--Split--'
    ''' applies.
    ''' </summary>
    Public Sub ParseCCCreditRet(ByVal iCCCreditRet As Interop.QBFC5.ICreditCardCreditRet, ByRef bankTrans As BankTransactionsRow)
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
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
                bankTrans.Account = iCCCreditRet.ExpenseLineRetList.GetAt(0).AccountRef.FullName.GetValue
                If Not iCCCreditRet.ExpenseLineRetList.GetAt(0).ClassRef Is Nothing Then
                    bankTrans.TranClass = iCCCreditRet.ExpenseLineRetList.GetAt(0).ClassRef.FullName.GetValue
                End If
            Else
                bankTrans.Account = "--Split--"
            End If
        End If

        bankTrans.TranDate = iCCCreditRet.TxnDate.GetValue
        bankTrans.TxnID = iCCCreditRet.TxnID.GetValue
        bankTrans.Status = "QB"

        log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' Adds one credit card charge from the row using the same send pattern as AddBillPayment: it
    ''' sets stop-on-error, builds the request through BuildCCChargeAddRq with the VAT flag, sends
    ''' it through QBSessionMgr and passes the responses and the row to ParseRspStatus. A missing
    ''' session raises ConnectionFailure.
    ''' </summary>
    Private Sub AddCCCharge(ByRef iBankTran As BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                Dim reqMsgSet As Interop.QBFC5.IMsgSetRequest = GetLatestMsgSetRequest()
                reqMsgSet.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeStop

                BuildCCChargeAddRq(reqMsgSet, iBankTran, iIncludeVAT)
                log.Debug(reqMsgSet.ToXMLString)
                Dim oResponses As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(reqMsgSet)
                log.Debug(oResponses.ToXMLString)
                ParseRspStatus(oResponses, iBankTran)
            Else
                Throw New ConnectionFailure()
            End If
            log.Debug("Exit:" + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Catch ex As Exception
            log.Error("Error get AddCCCharge: ", ex)
            Throw ex
        End Try
    End Sub

#End Region

#End Region

End Class
