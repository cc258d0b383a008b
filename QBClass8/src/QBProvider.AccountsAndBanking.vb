' Reads accounts, undeposited payments, checks and transaction-detail reports from QuickBooks
' through the QBFC session manager, copies them into shared data-table rows, and changes the
' cleared status of a transaction. Each querying method follows the same path: it requires
' QBSessionMgr to be set, takes a request set from GetLatestMsgSetRequest, sets it to stop on the
' first error, appends one request, sends it with DoRequests and reads only the first entry of the
' response list. Building a request and parsing its result are done by separate helpers:
' BuildGeneralDetailReportQueryRq appends a transaction-detail-by-account report query, and
' ParseReportRet matches the report's columns by title to column IDs before copying each data row
' into a BankTransactionsDataTable. Failures are logged and then rethrown to the caller.
Imports AcctingBaseClass
Imports QBFC8Lib
Imports CommonTables = VelvoTix.CommonClasses.CommonTables
Imports CommonStructs = VelvoTix.CommonClasses.CommonStructs

Partial Public Class QBProvider
    Inherits AcctSoftBaseClass

#Region "Accounts"
    ''' <summary>
    ''' Returns a new AccountsDataTable holding the accounts of one type. Each row carries the
    ''' account number, or "" when the account has none, along with the name, full name, type text,
    ''' a display name built by CreateDisplayName, and the sublevel. It returns Nothing instead of
    ''' an empty table when the response set has no response list.
    ''' </summary>
    Public Function GetAccts(ByVal iAcctType As ENAccountType) As CommonTables.AccountsDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim account As IAccountRet
        Dim accountQuery As IAccountQuery
        Dim acct As CommonTables.AccountsDataTable
        Dim listIndex As Integer

        Dim latestMsgSetRequest As IMsgSetRequest
        Dim msgSetResponse As IMsgSetResponse
        Dim accountRetList As IAccountRetList
        Dim response As IResponse
        Dim accountNumber As String
        Dim acctDispName As String

        Try
            acct = New CommonTables.AccountsDataTable()
            ' The table is created before the connection check, but a missing session still ends
            ' in an exception, so no partial table reaches the caller.
            If QBSessionMgr Is Nothing Then
                Throw New System.Exception("Connection to QB required for QB Bank Expense/Income account retrieval")
            End If

            latestMsgSetRequest = GetLatestMsgSetRequest()
            ' roeStop tells QuickBooks to stop processing the set at the first failed request.
            ' Because the set holds only one query here, the first response is the only one read
            ' below.
            latestMsgSetRequest.Attributes.OnError = ENRqOnError.roeStop

            accountQuery = latestMsgSetRequest.AppendAccountQueryRq()

            accountQuery.ORAccountListQuery.AccountListFilter.AccountTypeList.Add(iAcctType)

            ' When this condition holds, the response is limited to the five listed elements.
            ' Every element read in the loop below (Name, AccountNumber, AccountType, FullName,
            ' Sublevel) is among them, so the parsing works whether or not the limit applies.
            If (QBXMLVersion >= "4" And Not IsQBOE) Then
                accountQuery.IncludeRetElementList.Add("Name")
                accountQuery.IncludeRetElementList.Add("AccountNumber")
                accountQuery.IncludeRetElementList.Add("AccountType")
                accountQuery.IncludeRetElementList.Add("FullName")
                accountQuery.IncludeRetElementList.Add("Sublevel")
            End If
            log.Debug(latestMsgSetRequest.ToXMLString)

            ' DoRequests sends the whole set in one call. A response set without a list leads to
            ' Nothing being returned, not an empty table.
            msgSetResponse = QBSessionMgr.DoRequests(latestMsgSetRequest)
            If msgSetResponse.ResponseList Is Nothing Then
                Return Nothing
            End If

            log.Debug(msgSetResponse.ToXMLString)

            ' Only the first response is used, since the set contains just one query. Its Detail
            ' is cast to the account list type.
            response = msgSetResponse.ResponseList.GetAt(0)
            accountRetList = response.Detail

            ' When the response has no detail, the loop is skipped and the empty table is
            ' returned.
            If accountRetList IsNot Nothing Then
                For listIndex = 0 To accountRetList.Count - 1
                    account = accountRetList.GetAt(listIndex)
                    ' AccountNumber is optional in the returned data. Reading it as "" keeps the
                    ' table column and the display name free of Nothing.
                    If account.AccountNumber Is Nothing Then
                        accountNumber = ""
                    Else
                        accountNumber = account.AccountNumber.GetValue()
                    End If
                    ' UseAcctNumber decides whether the account number is passed to
                    ' CreateDisplayName. Without it, only name, sublevel and type are used.
                    If UseAcctNumber Then
                        acctDispName = CreateDisplayName(account.Name.GetValue, account.Sublevel.GetValue, account.AccountType.GetAsString, accountNumber)

                    Else
                        acctDispName = CreateDisplayName(account.Name.GetValue, account.Sublevel.GetValue, account.AccountType.GetAsString)
                    End If

                    ' Rows are added only when the returned type equals iAcctType. An account of
                    ' any other type is read and given a display name, but then dropped.
                    If account.AccountType.GetValue = iAcctType Then
                        acct.AddAccountsRow(accountNumber, account.Name.GetValue, account.FullName.GetValue, account.AccountType.GetAsString,
                                            acctDispName, account.Sublevel.GetValue)
                    End If
                Next
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return acct
        Catch ex As Exception
            ' The original exception object is thrown again after logging, so callers see the same
            ' exception type that the QBFC call or the connection check raised.
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Delegates to the GetAccts call that takes no argument. This overload, which filters by type,
    ''' is not involved.
    ''' </summary>
    Overrides Function GetAllAccounts() As CommonTables.AccountsDataTable
        Return GetAccts()
    End Function

    ''' <summary>
    ''' Lists the received payments and sales receipts that are waiting to be deposited, one
    ''' BankTransactionsDataTable row each. It returns Nothing when the response has no list or no
    ''' detail, and a filled table otherwise.
    ''' </summary>
    Overrides Function GetPaymentsToDeposit() As CommonTables.BankTransactionsDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim bankTransList As CommonTables.BankTransactionsDataTable
        Dim tranType As String = Nothing
        Dim customer As String = Nothing
        ' Assigning Nothing to a Decimal gives 0. Every field is overwritten for each receipt
        ' except tranType, which is only set when TxnType is present.
        Dim amount As Decimal = Nothing
        Dim tranDate As String = Nothing
        Dim txnID As String = Nothing

        Try
            ' As in GetAccts, the table exists before the connection check, but an exception
            ' follows if there is no session.
            bankTransList = New CommonTables.BankTransactionsDataTable
            If QBSessionMgr Is Nothing Then
                Throw New System.Exception("Connection to QB required for QB Bill Retrieval")
            End If

            Dim msgSetRequest As IMsgSetRequest
            Dim msgSetResponse As IMsgSetResponse

            msgSetRequest = GetLatestMsgSetRequest
            msgSetRequest.Attributes.OnError = ENRqOnError.roeStop
            ' The query is appended with no filters set, so the response holds every item the
            ' company file reports as waiting to be deposited.
            Dim PmtToDeposit As IReceivePaymentToDepositQuery = msgSetRequest.AppendReceivePaymentToDepositQueryRq
            log.Debug(msgSetRequest.ToXMLString)

            msgSetResponse = QBSessionMgr.DoRequests(msgSetRequest)

            If msgSetResponse.ResponseList Is Nothing Then
                Return Nothing
            End If
            log.Debug(msgSetResponse.ToXMLString)

            Dim response As IResponse = msgSetResponse.ResponseList.GetAt(0)
            Dim RcptRetList As IReceivePaymentToDepositRetList = response.Detail

            Dim pmtItem As New CommonStructs.PaymentItem
            Dim rdRefNum As String
            If RcptRetList Is Nothing Then
                Return Nothing
            End If
            ' Each receipt becomes one row. CustomerRef, Amount, TxnID and TxnDate are read
            ' without Nothing checks, unlike RefNumber and TxnType.
            For index As Integer = 0 To RcptRetList.Count - 1
                Dim rcpt As IReceivePaymentToDepositRet = RcptRetList.GetAt(index)
                customer = rcpt.CustomerRef.FullName.GetValue
                amount = rcpt.Amount.GetValue
                txnID = rcpt.TxnID.GetValue
                ' The date is stored as short-date text in the current culture, not as a Date
                ' value.
                tranDate = rcpt.TxnDate.GetValue.ToShortDateString

                ' A missing reference number is stored as "" so that the row never holds Nothing
                ' in that column.
                If rcpt.RefNumber IsNot Nothing Then
                    rdRefNum = rcpt.RefNumber.GetValue
                Else
                    rdRefNum = ""
                End If


                ' If TxnType is absent, tranType keeps the value from the previous receipt, or
                ' Nothing for the first one.
                If rcpt.TxnType IsNot Nothing Then
                    ' Sales receipts become "RCPT" and received payments become "PMT". Any other
                    ' type keeps the enum member's name as its text.
                    Select Case rcpt.TxnType.GetValue
                        Case ENTxnType.ttSalesReceipt
                            tranType = "RCPT"
                        Case ENTxnType.ttReceivePayment
                            tranType = "PMT"
                        Case Else
                            tranType = rcpt.TxnType.GetValue.ToString
                    End Select
                End If


                ' txnID is written to two columns of the row, the fourth argument and the twelfth.
                ' The payment flags are passed as False and the other text columns as "".
                bankTransList.AddBankTransactionsRow(tranDate, tranType, amount, txnID, customer, rdRefNum, "", False, "", "", "", txnID, "", "", "", "", "", "", "", False, False, False, "")


            Next index
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return bankTransList

        Catch ex As Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Function

#End Region

#Region "Banking"
    ''' <summary>
    ''' Sets one transaction's cleared flag in QuickBooks. csCleared maps to cleared, csToBeVerified
    ''' maps to pending, and any other value maps to not cleared. It returns True only when the
    ''' first response reports status code 0.
    ''' </summary>
    Public Overrides Function SetClearStatus(iTranID As String, iClearStatus As AcctSoftCommon.ClearStatus) As Boolean
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If QBSessionMgr Is Nothing Then
                ' With no session this throws ConnectionFailure, not the general Exception that
                ' the other methods here use.
                Throw New AcctSoftCommon.ConnectionFailure()
            Else
                Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeStop
                Dim clearedStat As ENClearedStatus

                ' For example, passing csToBeVerified sends csPending. An unexpected enum value
                ' falls through to csNotCleared and does not raise an error.
                If iClearStatus = AcctSoftCommon.ClearStatus.csCleared Then
                    clearedStat = ENClearedStatus.csCleared
                ElseIf iClearStatus = AcctSoftCommon.ClearStatus.csToBeVerified Then
                    clearedStat = ENClearedStatus.csPending
                Else
                    clearedStat = ENClearedStatus.csNotCleared
                End If

                ' BuildClearedStatusModRq adds the change request for iTranID to the set. It must
                ' run before DoRequests, because the set is sent exactly as built.
                BuildClearedStatusModRq(requestMsgSet, iTranID, clearedStat)
                Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)

                ' A missing response set or response list gives False without an exception. Only
                ' exceptions raised inside the Try are rethrown.
                If responseMsgSet Is Nothing Then Return False
                Dim respList As IResponseList = responseMsgSet.ResponseList

                If respList Is Nothing Then Return False

                log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
                ' Status code 0 means success. Any non-zero code, warnings included, makes the
                ' method return False.
                If respList.GetAt(0).StatusCode = 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            ' The log message is shared with the other banking methods, so the logged exception
            ' text is what tells one failing method from another.
            log.Error("Error setting transaction clearing status. ", ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Appends the checks of one account and date range to the table the caller passes in, then
    ''' returns that same table. A failed or empty response leaves the table unchanged.
    ''' </summary>
    Public Overrides Function GetChecks(ByRef bankTranList As CommonTables.BankTransactionsDataTable, iAcctName As String, iStartDate As Date, iEndDate As Date) As CommonTables.BankTransactionsDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            ' This reads as "QBSessionMgr IsNot Nothing". The Else branch throws when there is no
            ' session.
            If QBSessionMgr Is Nothing = False Then
                Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeStop
                ' BuildCheckQueryRq decides which account and date filters are sent. The account
                ' is also checked again below for Online Edition.
                BuildCheckQueryRq(requestMsgSet, iAcctName, iStartDate, iEndDate)
                Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString)
                Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)
                ' Rows are added only for a successful response with detail whose type is a check
                ' query. Any other response type matches no Case and adds nothing.
                If response.StatusCode = 0 AndAlso response.Detail IsNot Nothing Then
                    Select Case response.Type.GetValue
                        Case ENResponseType.rtCheckQueryRs
                            Dim checkRetList As ICheckRetList = response.Detail
                            Dim bnkTransRow As CommonTables.BankTransactionsRow
                            ' Each check is parsed into a new row that is not yet part of the
                            ' table. A row skipped by Continue For is simply never added.
                            For idx = 0 To checkRetList.Count - 1
                                bnkTransRow = bankTranList.NewBankTransactionsRow
                                ParseCheckRet(checkRetList.GetAt(idx), bnkTransRow)
                                ' When QBVersion is the Online Edition string, rows are kept only
                                ' if ParseCheckRet set BankAcct exactly equal to iAcctName, and
                                ' their amounts are not changed.
                                If QBVersion.Equals("QuickBooks Online Edition") Then
                                    If Not (bnkTransRow.BankAcct.Equals(iAcctName)) Then
                                        Continue For
                                    End If
                                    bankTranList.AddBankTransactionsRow(bnkTransRow)
                                Else
                                    ' For every other version the amount changes sign, so a check
                                    ' parsed as 125.00 is stored as -125.00.
                                    bnkTransRow.Amount *= -1
                                    bankTranList.AddBankTransactionsRow(bnkTransRow)
                                End If

                            Next
                    End Select
                End If
                ' The returned table is the same object passed in by reference.
                Return bankTranList
            Else
                Throw New Exception("Connection to QB required for retrieval of bank account transactions retrieval")
            End If
        Catch ex As Exception
            ' The error is logged and passed on to the caller.
            log.Error("Error setting transaction clearing status. ", ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Runs a transaction-detail-by-account report for one account and date range and has
    ''' ParseReportRet append its data rows to bankTranList. When the response fails or has no
    ''' detail, the table is left unchanged.
    ''' </summary>
    Private Sub DoGeneralDetailReportQueryRq(ByRef bankTranList As CommonTables.BankTransactionsDataTable, iAcctName As String, iStartDate As Date, iEndDate As Date)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If QBSessionMgr Is Nothing = False Then
                Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeStop
                BuildGeneralDetailReportQueryRq(requestMsgSet, iAcctName, iStartDate, iEndDate)
                log.Debug(requestMsgSet.ToXMLString)
                Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString)
                Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)



                ' Only a successful response whose type is a general detail report gets parsed.
                ' Other types match no Case.
                If response.StatusCode = 0 AndAlso response.Detail IsNot Nothing Then
                    Select Case response.Type.GetValue
                        Case ENResponseType.rtGeneralDetailReportQueryRs
                            Dim reportRet As IReportRet = response.Detail
                            ParseReportRet(reportRet, bankTranList)
                    End Select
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
    ''' Sends the same request as DoGeneralDetailReportQueryRq. The only difference is that the
    ''' report is handed to ParseCCReportRet rather than ParseReportRet.
    ''' </summary>
    Private Sub DoCCGeneralDetailReportQueryRq(ByRef bankTranList As CommonTables.BankTransactionsDataTable, iAcctName As String, iStartDate As Date, iEndDate As Date)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If QBSessionMgr Is Nothing = False Then
                Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeStop
                BuildGeneralDetailReportQueryRq(requestMsgSet, iAcctName, iStartDate, iEndDate)
                log.Debug(requestMsgSet.ToXMLString)
                Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString)
                Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)

                If response.StatusCode = 0 AndAlso response.Detail IsNot Nothing Then
                    Select Case response.Type.GetValue
                        Case ENResponseType.rtGeneralDetailReportQueryRs
                            Dim reportRet As IReportRet = response.Detail
                            ' ParseCCReportRet decides how rows from this report are mapped into
                            ' bankTranList.
                            ParseCCReportRet(reportRet, bankTranList)
                    End Select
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
    ''' Appends a transaction-detail-by-account report query to requestMsgSet. The query is limited
    ''' to the account whose full name is iAcctName and covers iStartDate through iEndDate. It asks
    ''' for the columns that ParseReportRet later finds by their titles.
    ''' </summary>
    Private Sub BuildGeneralDetailReportQueryRq(requestMsgSet As IMsgSetRequest, iAcctName As String, iStartDate As Date, iEndDate As Date)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            ' A Nothing request set makes this return quietly. The caller then sends a set without
            ' this query.
            If requestMsgSet Is Nothing Then
                Exit Sub
            End If

            Dim generalDetailQuery As IGeneralDetailReportQuery = requestMsgSet.AppendGeneralDetailReportQueryRq

            ' Grouping the report by account gives rows that belong to the account named in the
            ' filter below.
            generalDetailQuery.GeneralDetailReportType.SetValue(ENGeneralDetailReportType.gdrtTxnDetailByAccount)

            'Add in the columns we want to see in the response
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icTxnType)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icName)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icTxnID)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icTxnDate)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icRefNumber)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icMemo)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icClear)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icSplit)

            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icAmount)


            ' The filter uses the account's full name, so a subaccount must be given with its
            ' parent path in the form QuickBooks uses for full names.
            generalDetailQuery.ReportAccountFilter.ORReportAccountFilter.FullNameList.Add(iAcctName)
            generalDetailQuery.ORReportPeriod.ReportPeriod.FromReportDate.SetValue(iStartDate)
            generalDetailQuery.ORReportPeriod.ReportPeriod.ToReportDate.SetValue(iEndDate)
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error setting transaction clearing status. ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a general detail report query in the same way as BuildGeneralDetailReportQueryRq.
    ''' Here the report type and two of the columns are given as raw numbers rather than enum
    ''' members, and the customer value is placed in the report's account full-name filter.
    ''' </summary>
    Private Sub BuildCutomerDetailReportQueryRq(requestMsgSet As IMsgSetRequest, customer As String, startdate As Date, enddate As Date)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If requestMsgSet Is Nothing Then
                Exit Sub
            End If

            Dim generalDetailQuery As IGeneralDetailReportQuery = requestMsgSet.AppendGeneralDetailReportQueryRq

            generalDetailQuery.GeneralDetailReportType.SetValue(4)
            'Add in the columns we want to see in the response
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icTxnType)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icName)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icTxnID)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icTxnDate)
            generalDetailQuery.IncludeColumnList.Add(36)
            generalDetailQuery.IncludeColumnList.Add(37)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icMemo)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icClear)
            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icSplit)

            generalDetailQuery.IncludeColumnList.Add(ENIncludeColumn.icAmount)
            generalDetailQuery.ReportAccountFilter.ORReportAccountFilter.FullNameList.Add(customer)
            generalDetailQuery.ORReportPeriod.ReportPeriod.FromReportDate.SetValue(startdate)
            generalDetailQuery.ORReportPeriod.ReportPeriod.ToReportDate.SetValue(enddate)
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error setting transaction clearing status. ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the data rows of a general detail report into iBankTransList. It first maps each
    ''' column title to that column's ID, then reads each cell by its ID. Rows that have neither a
    ''' type nor a date are left out.
    ''' </summary>
    Private Sub ParseReportRet(ReportRet As IReportRet, ByRef iBankTransList As CommonTables.BankTransactionsDataTable)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try


            Dim amountIndex As Integer
            Dim classIndex As Integer
            Dim clrIndex As Integer
            Dim dateIndex As Integer
            Dim memoIndex As Integer
            Dim numIndex As Integer
            Dim payeeIndex As Integer
            Dim refNumIndex As Integer
            Dim splitIndex As Integer
            ' txnIDIndex starts at 9 rather than 0 and changes only if a column titled "icTxnID"
            ' appears. Every other index stays 0 when its title is absent.
            Dim txnIDIndex As Integer = 9
            Dim typeIndex As Integer

            Dim columnIndex As Integer
            Dim numColumns As Integer
            Dim numRows As Integer
            Dim numColTitleRows As Integer
            Dim reportTitle As String
            Dim reportSubTitle As String
            Dim reportBasis As ENReportBasis
            Dim colDesc As IColDesc
            Dim colTitle As IColTitle
            Dim titleRowIndex As Integer
            Dim titleName As String
            Dim dataRowIndex As Integer
            Dim reportData As IORReportData
            Dim bankTrans As CommonStructs.BankTransaction
            Dim colDataList As IColDataList
            Dim colDataIndex As Integer
            Dim payee As String
            Dim classFullName As String
            Dim txnid As String
            Dim cleared As String
            Dim refNumber As String
            Dim memo As String
            Dim typeName As String
            Dim split As String
            Dim splitParts() As String

            Dim txnDate As String
            Dim amount As Decimal

            ' A Nothing report adds nothing and raises no error.
            If ReportRet Is Nothing Then
                Exit Sub
            End If

            '*******************************
            ' Report headers
            '*******************************
            reportTitle = ReportRet.ReportTitle.GetValue
            reportSubTitle = ReportRet.ReportSubtitle.GetValue
            ' ReportBasis may be absent, so it is read only when present and otherwise keeps its
            ' default.
            If ReportRet.ReportBasis IsNot Nothing Then
                reportBasis = ReportRet.ReportBasis.GetValue
            End If
            numRows = ReportRet.NumRows.GetValue
            numColumns = ReportRet.NumColumns.GetValue
            numColTitleRows = ReportRet.NumColTitleRows.GetValue
            '*******************************
            ' Column headers
            '*******************************
            For columnIndex = 0 To ReportRet.ColDescList.Count - 1
                ' Only the first title of each column is examined. A column whose first title has
                ' no value keeps no index.
                colDesc = ReportRet.ColDescList.GetAt(columnIndex)

                colTitle = colDesc.ColTitleList.GetAt(0)
                titleRowIndex = colTitle.titleRow.GetValue

                If colTitle.value IsNot Nothing Then

                    titleName = colTitle.value.GetValue()

                    ' The titles are matched exactly and are case-sensitive. A column whose title
                    ' is not listed here is ignored when the rows are read.
                    Select Case titleName
                        Case "Amount"
                            amountIndex = colDesc.colID.GetValue()
                        Case "Date"
                            dateIndex = colDesc.colID.GetValue()
                        Case "Memo"
                            memoIndex = colDesc.colID.GetValue()
                        Case "Type"
                            typeIndex = colDesc.colID.GetValue()
                        Case "Ref"
                            refNumIndex = colDesc.colID.GetValue()
                        Case "Num"
                            numIndex = colDesc.colID.GetValue()
                        Case "Name"
                            payeeIndex = colDesc.colID.GetValue()
                        Case "Clr"
                            clrIndex = colDesc.colID.GetValue()
                        Case "Split"
                            splitIndex = colDesc.colID.GetValue()
                        Case "Class"
                            classIndex = colDesc.colID.GetValue()
                        Case "icTxnID"
                            txnIDIndex = colDesc.colID.GetValue()
                    End Select
                End If
            Next columnIndex
            '*******************************
            ' Data row
            '*******************************
            If ReportRet.ReportData IsNot Nothing Then
                ' ORReportDataList holds data rows along with other entries. Only entries with a
                ' DataRow that has column data produce a transaction.
                For dataRowIndex = 0 To ReportRet.ReportData.ORReportDataList.Count - 1
                    reportData = ReportRet.ReportData.ORReportDataList.GetAt(dataRowIndex)

                    ' The fields are reset for every row, so a cell missing from this row never
                    ' carries over a value from the previous row.
                    typeName = ""
                    payee = ""
                    txnid = ""
                    txnDate = ""
                    split = ""
                    memo = ""
                    amount = 0
                    classFullName = ""
                    refNumber = ""
                    cleared = ""

                    If reportData.DataRow IsNot Nothing Then
                        If reportData.DataRow.ColDataList IsNot Nothing Then
                            bankTrans = New CommonStructs.BankTransaction

                            colDataList = reportData.DataRow.ColDataList

                            For colDataIndex = 0 To colDataList.Count - 1
                                ' Each cell identifies its column by colID. Cells absent from a
                                ' row simply leave their field at its reset value.
                                Dim colId As Integer = colDataList.GetAt(colDataIndex).colID.GetValue


                                ' The ElseIf chain stops at the first index equal to colId. When a
                                ' column ID equals more than one index, for example 0 for titles
                                ' that never appeared, the cell goes only to the earliest matching
                                ' branch.
                                If colId = typeIndex Then
                                    typeName = colDataList.GetAt(colDataIndex).value.GetValue

                                ElseIf colId = payeeIndex Then
                                    payee = colDataList.GetAt(colDataIndex).value.GetValue

                                ElseIf colId = amountIndex Then
                                    ' CDec converts the cell text to Decimal using the current
                                    ' culture. Text it cannot convert raises an exception, which
                                    ' the Catch logs and rethrows.
                                    amount = CDec(colDataList.GetAt(colDataIndex).value.GetValue)

                                ElseIf colId = memoIndex Then
                                    memo = colDataList.GetAt(colDataIndex).value.GetValue
                                ElseIf colId = numIndex Then
                                    ' Both "Num" and "Ref" columns write refNumber. When a row has
                                    ' both, the one that comes later in the cell list wins.
                                    refNumber = colDataList.GetAt(colDataIndex).value.GetValue
                                ElseIf colId = splitIndex Then
                                    split = colDataList.GetAt(colDataIndex).value.GetValue
                                    ' Each part keeps only the text after its "·", trimmed, so
                                    ' "1000 · Checking" becomes "Checking". The parts are then
                                    ' joined again with ":". A value with no "·" is left
                                    ' unchanged.
                                    splitParts = split.Split(":")
                                    For idx = 0 To splitParts.Length - 1
                                        If splitParts(idx).Contains("·") Then
                                            ' Only the text between the first and second "·" is
                                            ' kept. For example, "1000 · Cash · Old" becomes
                                            ' "Cash".
                                            splitParts(idx) = splitParts(idx).Split("·")(1).Trim
                                        End If

                                    Next
                                    split = String.Join(":", splitParts)
                                    ' This strips a trailing ":" already present in the report
                                    ' value.
                                    If split.EndsWith(":") Then
                                        split = split.Substring(0, split.Length - 1)
                                    End If
                                ElseIf colId = dateIndex Then
                                    txnDate = colDataList.GetAt(colDataIndex).value.GetValue
                                ElseIf colId = txnIDIndex Then
                                    txnid = colDataList.GetAt(colDataIndex).value.GetValue
                                ElseIf colId = classIndex Then
                                    classFullName = colDataList.GetAt(colDataIndex).value.GetValue
                                ElseIf colId = refNumIndex Then  'refnum 
                                    refNumber = colDataList.GetAt(colDataIndex).value.GetValue
                                ElseIf colId = clrIndex Then
                                    cleared = colDataList.GetAt(colDataIndex).value.GetValue
                                End If


                            Next colDataIndex
                            ' Whatever the loop matched, txnid is always replaced by the value in
                            ' the row's last column. The txnIDIndex match above therefore has no
                            ' lasting effect on the stored ID.
                            txnid = colDataList.GetAt(colDataList.Count - 1).value.GetValue
                            ' A row is skipped only when typeName and txnDate are both "". For
                            ' example, a row with a type but no date is still added.
                            If Not (String.IsNullOrEmpty(typeName) And String.IsNullOrEmpty(txnDate)) Then


                                ' txnid fills two columns and "QB" fills a third. Payee, memo,
                                ' split, class and cleared text go into their own positions, and
                                ' the remaining text columns are "" with the flags set to False.
                                iBankTransList.AddBankTransactionsRow(txnDate, typeName, amount, txnid, "", refNumber, "", False, split, memo, payee, txnid, "QB",
                                                                  "", "", "",
                                                                  classFullName, "", "", False, False, False, cleared)

                            End If
                        End If
                    End If

                Next dataRowIndex
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error("Error setting transaction clearing status. ", ex)
            Throw ex
        End Try
    End Sub

#End Region

End Class
