' Reads bank transactions from QuickBooks through the QBFC 5 interop and writes checks, deposits
' and payments back to it, as part of the QBProvider class. Every exchange here runs in the same
' order: get a message set from GetLatestMsgSetRequest, set it to continue on error, let a
' Build...Rq method append the request, and send it with QBSessionMgr.DoRequests. The first
' response is then either parsed into BankTransactionsDataTable rows or handed to ParseRspStatus.
' Reads go through GetDeposits, whose rows are built by ParseDepositRet, or through
' DoGeneralDetailReportQueryRq, whose rows are built by ParseReportRet. ParseCheckRet and
' ParseDepositRet store amounts with the sign flipped, and BuildCheckAddRq flips a single-line
' amount back when writing.
Imports System.Xml
Imports VelvoTix.CommonClasses.CommonTables
Imports VelvoTix.CommonClasses.CommonEnums


Partial Public Class QBProvider
    Inherits AcctingBaseClass.AcctSoftBaseClass


#Region "GetDeposits"
    ''' <summary>
    ''' Appends matching deposits to the caller's table and returns that same table. A non-zero
    ''' status, an empty detail or another response type returns the table unchanged, with no error
    ''' raised.
    ''' </summary>
    Public Function GetDeposits(ByRef bankTranList As BankTransactionsDataTable,
                             ByVal iAcctName As String,
                             ByVal iStartDate As Date,
                             ByVal iEndDate As Date) As BankTransactionsDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            log.Debug("GetDeposits: " & bankTranList.Count.ToString())

            ' With no session the method throws, and the Catch below logs and rethrows that
            ' exception.
            If QBSessionMgr IsNot Nothing Then

                Dim requestXML As Interop.QBFC5.IMsgSetRequest = GetLatestMsgSetRequest()
                ' roeContinue tells QuickBooks to keep processing the remaining requests after an
                ' error. Only one request is appended, so only the first response is read below.
                requestXML.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeContinue

                Me.BuildDepositQueryRq(requestXML, iAcctName, iStartDate, iEndDate)

                Dim responseXML As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestXML)
                log.Debug(responseXML.ToXMLString)

                Dim oResponse As Interop.QBFC5.IResponse
                oResponse = responseXML.ResponseList.GetAt(0)
                If oResponse.StatusCode = 0 Then
                    If oResponse.Detail IsNot Nothing Then
                        Dim responseType As Short = oResponse.Type.GetValue()

                        If responseType = Interop.QBFC5.ENResponseType.rtDepositQueryRs Then
                            Dim oDep As Interop.QBFC5.IDepositRetList = oResponse.Detail
                            Dim nCount As Integer
                            For nCount = 0 To oDep.Count - 1
                                ' NewBankTransactionsRow creates a detached row. It joins the
                                ' table only when added below, so a deposit that matches neither
                                ' account is dropped.
                                Dim tran As BankTransactionsRow = bankTranList.NewBankTransactionsRow
                                ParseDepositRet(oDep.GetAt(nCount), tran)
                                ' String.Equals is an exact, case-sensitive match. Example: a
                                ' 100.00 deposit into "Checking" whose single line posts to
                                ' "Sales" is stored by ParseDepositRet as -100.00. Asking for
                                ' "Checking" adds it as -100.00, and asking for "Sales" adds it as
                                ' 100.00.
                                If tran.BankAcct.Equals(iAcctName) Then
                                    bankTranList.AddBankTransactionsRow(tran)
                                ElseIf tran.Account.Equals(iAcctName) Then
                                    tran.Amount = tran.Amount * -1
                                    bankTranList.AddBankTransactionsRow(tran)
                                End If
                            Next
                        End If
                    End If
                End If
                Return bankTranList
            Else
                Throw New Exception("Connection to QB required for retrieval of bank account transactions retrieval")
            End If
        Catch ex As Exception
            log.Error("Error setting transaction clearing status. ", ex)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Runs a transaction-detail-by-account report for one account and date range, and appends one
    ''' row per report data row to bankTranList through ParseReportRet. It returns nothing. A
    ''' non-success status or another response type leaves the table untouched without raising an
    ''' error.
    ''' </summary>
    Private Sub DoGeneralDetailReportQueryRq(ByRef bankTranList As BankTransactionsDataTable,
                                              ByVal iAcctName As String,
                                              ByVal iStartDate As Date,
                                              ByVal iEndDate As Date)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try

            If QBSessionMgr IsNot Nothing Then

                Dim requestXML As Interop.QBFC5.IMsgSetRequest = GetLatestMsgSetRequest()
                requestXML.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeContinue

                Me.BuildGeneralDetailReportQueryRq(requestXML, iAcctName, iStartDate, iEndDate)
                ' The request XML is logged before sending, so a failed report query can be
                ' compared with what was asked for.
                log.Debug(requestXML.ToXMLString)

                Dim responseXML As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestXML)
                log.Debug(responseXML.ToXMLString)

                Dim oResponse As Interop.QBFC5.IResponse
                oResponse = responseXML.ResponseList.GetAt(0)
                If oResponse.StatusCode = 0 Then
                    If oResponse.Detail IsNot Nothing Then
                        Dim responseType As Short = oResponse.Type.GetValue()

                        If responseType = Interop.QBFC5.ENResponseType.rtGeneralDetailReportQueryRs Then
                            Dim oReportRet As Interop.QBFC5.IReportRet = oResponse.Detail
                            ParseReportRet(oReportRet, bankTranList)
                        End If
                    End If
                End If

                log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

            Else
                Throw New Exception("Connection to QB required for retrieval of bank account transactions retrieval")
            End If

        Catch ex As Exception
            log.Error("Error setting transaction clearing status. ", ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Appends to the message set without clearing it, unlike BuildCheckAddRq. A Nothing message
    ''' set returns quietly, and the caller still sends whatever the set holds.
    ''' </summary>
    Private Sub BuildGeneralDetailReportQueryRq(ByVal requestMsgSet As Interop.QBFC5.IMsgSetRequest,
                                                 ByVal iAcctName As String,
                                                 ByVal iStartDate As Date,
                                                 ByVal iEndDate As Date)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If requestMsgSet Is Nothing Then Return

            ' append the request
            Dim reportQuery As Interop.QBFC5.IGeneralDetailReportQuery = requestMsgSet.AppendGeneralDetailReportQueryRq()

            ' insert filters per the users selection
            reportQuery.GeneralDetailReportType.SetValue(Interop.QBFC5.ENGeneralDetailReportType.gdrtTxnDetailByAccount)

            ' ParseReportRet finds columns by their title text, not by position. A column added
            ' here is only read if that method has a Case for its title.
            reportQuery.IncludeColumnList.Add(Interop.QBFC5.ENIncludeColumn.icTxnID)
            reportQuery.IncludeColumnList.Add(Interop.QBFC5.ENIncludeColumn.icAmount)
            reportQuery.IncludeColumnList.Add(Interop.QBFC5.ENIncludeColumn.icTxnType)
            reportQuery.IncludeColumnList.Add(Interop.QBFC5.ENIncludeColumn.icRefNumber)
            reportQuery.IncludeColumnList.Add(Interop.QBFC5.ENIncludeColumn.icClearedStatus)
            reportQuery.IncludeColumnList.Add(Interop.QBFC5.ENIncludeColumn.icMemo)
            reportQuery.IncludeColumnList.Add(Interop.QBFC5.ENIncludeColumn.icDate)
            reportQuery.IncludeColumnList.Add(Interop.QBFC5.ENIncludeColumn.icName)
            reportQuery.IncludeColumnList.Add(Interop.QBFC5.ENIncludeColumn.icSplitAccount)


            ' The report is limited to the one account full name and to the period from iStartDate
            ' to iEndDate.
            reportQuery.ReportAccountFilter.ORReportAccountFilter.FullNameList.Add(iAcctName)
            reportQuery.ORReportPeriod.ReportPeriod.FromReportDate.SetValue(iStartDate)
            reportQuery.ORReportPeriod.ReportPeriod.ToReportDate.SetValue(iEndDate)

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error setting transaction clearing status. ", ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Works in two passes. The first maps column titles to column IDs. The second walks the report
    ''' data, reading each cell by its column ID into local strings and adding one table row per
    ''' data row. Entries in ORReportDataList without a DataRow, such as text, subtotal or total
    ''' rows, are skipped.
    ''' </summary>
    Private Sub ParseReportRet(ByVal ReportRet As Interop.QBFC5.IReportRet,
                               ByRef iBankTransList As BankTransactionsDataTable)

        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            Dim amtColID As Integer
            Dim ClassColID As Integer
            Dim cleardColID As Integer
            Dim memoColID As Integer
            Dim nameColID As Integer
            Dim noColID As Integer
            Dim txnDateColID As Integer
            Dim splitColID As Integer
            Dim refColID As Integer
            Dim typeColID As Integer
            ' Every other column ID starts at 0. This one starts at 9 and is replaced only when a
            ' column titled "icTxnID" appears.
            Dim txnIDColID As Integer = 9
            Dim ReportTitle As String
            Dim ReportSubtitle As String
            Dim ReportBasis As Interop.QBFC5.ENReportBasis
            Dim rowCount As Integer
            Dim colCount As Integer
            Dim nColTitleRows As Integer
            Dim colDesc As Interop.QBFC5.IColDesc
            Dim colTitle As Interop.QBFC5.IColTitle
            Dim startCol As Integer

            If ReportRet Is Nothing Then Return
            ReportTitle = ReportRet.ReportTitle.GetValue
            ReportSubtitle = ReportRet.ReportSubtitle.GetValue
            If ReportRet.ReportBasis IsNot Nothing Then ReportBasis = ReportRet.ReportBasis.GetValue
            rowCount = ReportRet.NumRows.GetValue
            colCount = ReportRet.NumColumns.GetValue
            nColTitleRows = ReportRet.NumColTitleRows.GetValue
            ' Only the first title row of each column (GetAt(0)) is read. A column whose title
            ' sits in a later title row stays unmapped.
            For idx As Integer = 0 To ReportRet.ColDescList.Count - 1
                colDesc = ReportRet.ColDescList.GetAt(idx)
                colTitle = colDesc.ColTitleList.GetAt(0)
                startCol = colTitle.titleRow.GetValue
                If colTitle.value IsNot Nothing Then
                    Dim value As String = colTitle.value.GetValue

                    ' Titles not listed here are ignored, and their cells fall through the Select
                    ' Case below unless their ID collides with one left at its default.
                    Select Case value
                        Case "Amount"
                            amtColID = colDesc.colID.GetValue
                        Case "Date"
                            txnDateColID = colDesc.colID.GetValue
                        Case "Memo"
                            memoColID = colDesc.colID.GetValue
                        Case "Type"
                            typeColID = colDesc.colID.GetValue
                        Case "Ref"
                            refColID = colDesc.colID.GetValue
                        Case "Num"
                            noColID = colDesc.colID.GetValue
                        Case "Name"
                            nameColID = colDesc.colID.GetValue
                        Case "Clr"
                            cleardColID = colDesc.colID.GetValue
                        Case "Split"
                            splitColID = colDesc.colID.GetValue
                        Case "Class"
                            ClassColID = colDesc.colID.GetValue
                        Case "icTxnID" 'print transaction ID for clearing status update.
                            txnIDColID = colDesc.colID.GetValue
                    End Select
                End If
            Next

            If ReportRet.ReportData IsNot Nothing Then
                For idx As Integer = 0 To ReportRet.ReportData.ORReportDataList.Count - 1
                    Dim dataList As Interop.QBFC5.IORReportData = ReportRet.ReportData.ORReportDataList.GetAt(idx)
                    Dim type, name, memo, account, ref, txnID As String, amount As Decimal
                    Dim txnDateStr, txnCls As String
                    ' A Dim without an initializer inside a loop keeps its value from the previous
                    ' iteration in VB. This reset stops one row's values from leaking into the
                    ' next row when a cell is missing.
                    type = "" : name = "" : txnID = "" : txnDateStr = "" : account = "" : memo = "" : amount = 0 : txnCls = ""
                    ref = ""
                    If dataList.DataRow IsNot Nothing AndAlso dataList.DataRow.ColDataList IsNot Nothing Then
                        Dim tran As New VelvoTix.CommonClasses.CommonStructs.BankTransaction
                        Dim colDataList As Interop.QBFC5.IColDataList = dataList.DataRow.ColDataList
                        For collist As Integer = 0 To colDataList.Count - 1
                            ' Select Case runs only the first matching Case. When several IDs
                            ' share a value, such as unmapped ones left at 0, a cell with that ID
                            ' fills the first of them in this order. Both noColID and refColID
                            ' write ref, so the later of those two cells in the row wins.
                            Select Case colDataList.GetAt(collist).colID.GetValue
                                Case typeColID
                                    type = colDataList.GetAt(collist).value.GetValue
                                Case nameColID
                                    name = colDataList.GetAt(collist).value.GetValue
                                Case amtColID
                                    ' The cell text becomes a Decimal by VB's implicit conversion.
                                    ' Text that is not a number raises an exception, which the
                                    ' Catch logs and rethrows.
                                    amount = colDataList.GetAt(collist).value.GetValue
                                Case memoColID
                                    memo = colDataList.GetAt(collist).value.GetValue
                                Case noColID
                                    ref = colDataList.GetAt(collist).value.GetValue
                                Case splitColID
                                    account = colDataList.GetAt(collist).value.GetValue
                                Case txnDateColID
                                    txnDateStr = colDataList.GetAt(collist).value.GetValue
                                Case txnIDColID
                                    txnID = colDataList.GetAt(collist).value.GetValue
                                Case ClassColID
                                    txnCls = colDataList.GetAt(collist).value.GetValue
                                Case refColID
                                    ref = colDataList.GetAt(collist).value.GetValue
                            End Select
                        Next
                        ' Overrides anything the txnIDColID case stored. The transaction ID always
                        ' comes from the row's last cell.
                        txnID = colDataList.GetAt(colDataList.Count - 1).value.GetValue
                        ' The row is built positionally, so these arguments must follow the typed
                        ' table's column order. txnID is supplied twice, the literal "QB" is
                        ' supplied once, and the date goes in as the report's text.
                        iBankTransList.AddBankTransactionsRow(txnDateStr, type, amount, txnID, "", ref, "",
                                                              False, account, memo, name, txnID, "QB", "", "", "", txnCls,
                                                              "", "", False, False, False, "")
                    End If
                Next
            End If

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error setting transaction clearing status. ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills the caller's row from one check. The amount is negated, so a 50.00 check is stored as
    ''' -50.00. TxnDate and TxnID are read without a null check, unlike the optional fields.
    ''' </summary>
    Private Sub ParseCheckRet(ByVal iCheckRet As Interop.QBFC5.ICheckRet,
                              ByRef tran As VelvoTix.CommonClasses.CommonTables.BankTransactionsRow)

        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

        Try
            Dim BankTran As New VelvoTix.CommonClasses.CommonStructs.BankTransaction
            BankTran.ClearBankTran()

            ' Only FullName is tested here. AccountRef itself is assumed present.
            If iCheckRet.AccountRef.FullName IsNot Nothing Then tran.BankAcct = iCheckRet.AccountRef.FullName.GetValue
            tran.TranType = "Check"
            If iCheckRet.PayeeEntityRef IsNot Nothing Then tran.Payee = iCheckRet.PayeeEntityRef.FullName.GetValue
            If iCheckRet.Amount IsNot Nothing Then tran.Amount = -iCheckRet.Amount.GetValue
            If iCheckRet.Memo IsNot Nothing Then tran.Memo = iCheckRet.Memo.GetValue
            If iCheckRet.RefNumber IsNot Nothing Then tran.RefNo = iCheckRet.RefNumber.GetValue
            ' One expense line gives that line's account. Zero lines or two or more give
            ' "--Split--". When the list is Nothing, Account is left as it was.
            If iCheckRet.ExpenseLineRetList IsNot Nothing Then
                If iCheckRet.ExpenseLineRetList.Count = 1 Then
                    tran.Account = iCheckRet.ExpenseLineRetList.GetAt(0).AccountRef.FullName.GetValue
                Else
                    tran.Account = "--Split--"
                End If
            End If
            tran.TranDate = iCheckRet.TxnDate.GetValue
            tran.TxnID = iCheckRet.TxnID.GetValue
            tran.Status = "QB"
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error reading check information ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors ParseCheckRet with TranType "Deposit". The negated amount is the sign GetDeposits
    ''' relies on when it decides whether to flip it back.
    ''' </summary>
    Private Sub ParseDepositRet(ByVal depositRet As Interop.QBFC5.IDepositRet,
                              ByRef tran As VelvoTix.CommonClasses.CommonTables.BankTransactionsRow)

        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

        Try
            Dim BankTran As New VelvoTix.CommonClasses.CommonStructs.BankTransaction
            BankTran.ClearBankTran()

            If depositRet.AccountRef.FullName IsNot Nothing Then tran.BankAcct = depositRet.AccountRef.FullName.GetValue
            tran.TranType = "Deposit"
            If depositRet.PayeeEntityRef IsNot Nothing Then tran.Payee = depositRet.PayeeEntityRef.FullName.GetValue
            ' Example: a deposit of 250.00 is stored as -250.00.
            If depositRet.Amount IsNot Nothing Then tran.Amount = -depositRet.Amount.GetValue
            If depositRet.Memo IsNot Nothing Then tran.Memo = depositRet.Memo.GetValue
            If depositRet.RefNumber IsNot Nothing Then tran.RefNo = depositRet.RefNumber.GetValue
            If depositRet.ExpenseLineRetList IsNot Nothing Then
                If depositRet.ExpenseLineRetList.Count = 1 Then
                    tran.Account = depositRet.ExpenseLineRetList.GetAt(0).AccountRef.FullName.GetValue
                Else
                    tran.Account = "--Split--"
                End If
            End If
            tran.TranDate = depositRet.TxnDate.GetValue
            tran.TxnID = depositRet.TxnID.GetValue
            tran.Status = "QB"
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error reading check information ", ex)
            Throw ex
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Sends one payment deposit request built by BuildPmtDepositAddRq. The response is passed
    ''' together with the same row to ParseRspStatus. With no session it raises ConnectionFailure.
    ''' </summary>
    Public Overloads Sub ReceivePayment(ByRef iBankTran As BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If QBSessionMgr IsNot Nothing Then
                Dim requestXML As Interop.QBFC5.IMsgSetRequest = GetLatestMsgSetRequest()
                requestXML.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeContinue
                BuildPmtDepositAddRq(requestXML, iBankTran)

                Dim responseXML As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestXML)
                ParseRspStatus(responseXML, iBankTran)
            Else
                Throw New AcctingBaseClass.AcctSoftCommon.ConnectionFailure
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error Receiving payment", ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same send path as ReceivePayment. iIncludeVAT is passed on to BuildCheckAddRq,
    ''' which uses it to choose the VAT flag.
    ''' </summary>
    Private Sub AddCheck(ByRef iBankTran As BankTransactionsRow, ByVal iIncludeVAT As Boolean)
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If QBSessionMgr IsNot Nothing Then
                Dim requestXML As Interop.QBFC5.IMsgSetRequest = GetLatestMsgSetRequest()
                requestXML.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeContinue
                BuildCheckAddRq(requestXML, iBankTran, iIncludeVAT)

                Dim responseXML As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestXML)
                ParseRspStatus(responseXML, iBankTran)
            Else
                Throw New AcctingBaseClass.AcctSoftCommon.ConnectionFailure
            End If

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error Receiving payment", ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds a single CheckAdd from a bank transaction row. It writes one expense line from
    ''' Account and Amount, or one line per item in the TranItems XML.
    ''' </summary>
    Public Sub BuildCheckAddRq(ByVal requestMsgSet As Interop.QBFC5.IMsgSetRequest,
                            ByRef iBankTran As BankTransactionsRow,
                            ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            Dim checkAddRq As Interop.QBFC5.ICheckAdd
            If requestMsgSet Is Nothing Then Return

            ' ClearRequests drops anything already appended, so the set sent by AddCheck carries
            ' only this check and only one response is expected.
            requestMsgSet.ClearRequests()

            'add a check add request object to the message set request 
            checkAddRq = requestMsgSet.AppendCheckAddRq()

            checkAddRq.AccountRef.FullName.SetValue(iBankTran.BankAcct)
            ' In VB, comparing a string with Nothing is also true for "". An empty payee is
            ' therefore skipped as well as a missing one.
            If Not iBankTran.Payee = Nothing Then checkAddRq.PayeeEntityRef.FullName.SetValue(iBankTran.Payee)
            checkAddRq.TxnDate.SetValue(iBankTran.TranDate)
            checkAddRq.Memo.SetValue(iBankTran.Memo)
            checkAddRq.IsToBePrinted.SetValue(False)
            If iIncludeVAT Then
                ' This is a string comparison: "2007" < "2008" is true, so it orders correctly for
                ' four-digit year text. Earlier versions get AmountIncludesVAT and later ones get
                ' IsTaxIncluded.
                If QBVersionYear < "2008" Then
                    checkAddRq.AmountIncludesVAT.SetValue(True)
                Else
                    checkAddRq.IsTaxIncluded.SetValue(True)
                End If
            End If
            checkAddRq.RefNumber.SetValue(iBankTran.RefNo)
            ' The single-line path needs TranItems empty and Account non-empty. Because And is not
            ' short-circuit, both sides are always evaluated.
            If String.IsNullOrEmpty(iBankTran.TranItems) And iBankTran.Account.ToString.Length > 0 Then
                Dim expenseLine As Interop.QBFC5.IExpenseLineAdd = checkAddRq.ExpenseLineAddList.Append()

                'set field value for AccountRef
                expenseLine.AccountRef.FullName.SetValue(iBankTran.Account)
                If Not iBankTran.TranClass = Nothing Then expenseLine.ClassRef.FullName.SetValue(iBankTran.TranClass)
                If Not iBankTran.CustomerJob = Nothing Then
                    expenseLine.CustomerRef.FullName.SetValue(iBankTran.CustomerJob)
                    ' A customer line defaults to not billable and becomes billable only when
                    ' Billable is True. Without a customer, no billable status is sent.
                    expenseLine.BillableStatus.SetValue(Interop.QBFC5.ENBillableStatus.bsNotBillable)
                    If iBankTran.Billable = True Then
                        expenseLine.BillableStatus.SetValue(Interop.QBFC5.ENBillableStatus.bsBillable)
                    End If
                End If
                ' Reverses the negation done when the check was read. A row Amount of -75.00 is
                ' sent as an expense of 75.00.
                Dim amount As Decimal = iBankTran.Amount                            'for some reason, quickbooks amount is negative of expected value
                amount = amount * -1                                        'when reading in the data
                expenseLine.Amount.SetValue(amount)

            Else
                ' TranItems holds XML that is read into a DataSet. Each row of its first table
                ' becomes one expense line, using the columns Account, CustomerJob, Memo,
                ' TranClass and Amount. XmlConvert.DecodeName undoes _xHHHH_ escapes in each
                ' value. These amounts are sent as stored, not negated.
                Dim ds As New DataSet
                Dim sr As New IO.StringReader(iBankTran.TranItems)
                ds.ReadXml(sr)
                Dim itm As Integer
                Dim acct As String
                For itm = 0 To ds.Tables(0).Rows.Count - 1
                    Dim ExpenseLineAdd As Interop.QBFC5.IExpenseLineAdd = checkAddRq.ExpenseLineAddList.Append()
                    acct = XmlConvert.DecodeName(ds.Tables(0).Rows(itm)("Account"))
                    ExpenseLineAdd.AccountRef.FullName.SetValue(acct)
                    ' IsNot Nothing does not catch DBNull, but DBNull.ToString returns "". The
                    ' length test therefore skips empty or missing values.
                    If ds.Tables(0).Rows(itm)("CustomerJob") IsNot Nothing AndAlso
                        ds.Tables(0).Rows(itm)("CustomerJob").ToString.Length > 0 Then
                        acct = XmlConvert.DecodeName(ds.Tables(0).Rows(itm)("CustomerJob"))
                        ExpenseLineAdd.CustomerRef.FullName.SetValue(acct)
                    End If
                    If ds.Tables(0).Rows(itm)("Memo") IsNot Nothing AndAlso
                        ds.Tables(0).Rows(itm)("Memo").ToString.Length > 0 Then
                        acct = XmlConvert.DecodeName(ds.Tables(0).Rows(itm)("Memo"))
                        ExpenseLineAdd.Memo.SetValue(acct)
                    End If
                    If ds.Tables(0).Rows(itm)("TranClass") IsNot Nothing AndAlso
                        ds.Tables(0).Rows(itm)("TranClass").ToString.Length > 0 Then
                        acct = XmlConvert.DecodeName(ds.Tables(0).Rows(itm)("TranClass"))
                        ExpenseLineAdd.ClassRef.FullName.SetValue(acct)
                    End If
                    Dim amtStr As String = XmlConvert.DecodeName(ds.Tables(0).Rows(itm)("Amount"))
                    ' Implicit conversion from the decoded text. Text that is not a number raises
                    ' an exception, which is logged and rethrown.
                    Dim amount As Decimal = amtStr
                    ExpenseLineAdd.Amount.SetValue(amount)
                Next
            End If

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same send path as AddCheck but uses BuildDepositAddRq. It logs both the request
    ''' and the response XML before ParseRspStatus reads the result.
    ''' </summary>
    Private Sub AddDeposit(ByRef iBankTran As BankTransactionsRow)

        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If QBSessionMgr IsNot Nothing Then
                Dim requestXML As Interop.QBFC5.IMsgSetRequest = GetLatestMsgSetRequest()
                requestXML.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeContinue
                BuildDepositAddRq(requestXML, iBankTran)
                log.Debug(requestXML.ToXMLString)

                Dim responseXML As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestXML)
                log.Debug(responseXML.ToXMLString)
                ParseRspStatus(responseXML, iBankTran)
            Else
                Throw New AcctingBaseClass.AcctSoftCommon.ConnectionFailure
            End If

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub
End Class
