' Moves bank transactions between the shared BankTransactions data table and the accounting
' company file, using QBFC8Lib request and response message sets. Reading works two ways.
' ParseCCReportRet maps report column titles to column IDs and adds one table row per data row,
' while ParseCheckRet copies one check result into an existing row. Writing uses one pattern in
' ReceivePayment and each Add method: take a message set from GetLatestMsgSetRequest, set it to
' continue on error, let a Build method fill it, send it through QBSessionMgr.DoRequests, and pass
' the response with the same row to ParseRspStatus. QBSessionMgr must be set first, or
' ConnectionFailure is thrown. Several assignments, such as report text into Decimal and decoded
' XML text into amounts, depend on Option Strict Off for implicit conversion.
Option Strict Off
Option Explicit On
Imports System
Imports VelvoTix.CommonClasses
Imports AcctingBaseClass.AcctSoftCommon
Imports System.Runtime.InteropServices
Imports System.Security


Partial Public Class QBProvider
    Inherits AcctingBaseClass.AcctSoftBaseClass

#Region "Parse Query Response"
    ''' <summary>
    ''' Appends one BankTransactions row for each report data row that has a type or a date. Column
    ''' positions are found first by matching each column's title text against fixed names. A column
    ''' whose title matches none of them gets no index, so its cells fall to whichever case happens
    ''' to share the value. Amounts are stored negated. Any error is logged and then rethrown to the
    ''' caller.
    ''' </summary>
    Private Sub ParseCCReportRet(ByVal ReportRet As QBFC8Lib.IReportRet, _
                                 ByRef iBankTransList As CommonTables.BankTransactionsDataTable)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim i, AmountIndex, DateIndex, ClassIndex, TypeIndex, MemoIndex, NameIndex, NumIndex, ClrIndex, SplitIndex As Integer
        Dim RefNoIndex As Integer
        Dim ReportTitle, ReportSubtitle As String
        Dim ReportBasis As QBFC8Lib.ENReportBasis
        Dim NumRows, NumColumns, NumColTitleRows As Integer
        Dim colDesc As QBFC8Lib.IColDesc
        Dim colTitle As QBFC8Lib.IColTitle
        Dim titleRow, ColCount, ReportDataCount As Integer
        Dim titleStr As String
        Dim ORReportData As QBFC8Lib.IORReportData
        Dim BankTrans As CommonStructs.BankTransaction
        Dim ColDataList As QBFC8Lib.IColDataList
        Dim SplitTrans() As String
        Dim z As Integer
        Dim IDIndex As Integer
        Dim TxnID As String
        Dim TranType, Payee, TranDate, Account, Memo, TranClass, RefNo, Cleared As String
        Dim Amount As Decimal

        Try
            ' IDIndex starts at 9, so a column with that ID is still read as the transaction ID
            ' when no column is titled icTxnID. Every other index that is never matched stays at
            ' zero.
            IDIndex = 9
            ' A missing report is not an error: the method returns and the list is left unchanged.
            If ReportRet Is Nothing Then Exit Sub

            ReportTitle = ReportRet.ReportTitle.GetValue
            ReportSubtitle = ReportRet.ReportSubtitle.GetValue
            If ReportRet.ReportBasis IsNot Nothing Then
                ReportBasis = ReportRet.ReportBasis.GetValue
            End If
            NumRows = ReportRet.NumRows.GetValue
            NumColumns = ReportRet.NumColumns.GetValue
            NumColTitleRows = ReportRet.NumColTitleRows.GetValue
            ' Only the first title of each column is examined. titleRow is read, but the mapping
            ' depends on the title text alone.
            For i = 0 To ReportRet.ColDescList.Count - 1
                colDesc = ReportRet.ColDescList.GetAt(i)
                colTitle = colDesc.ColTitleList.GetAt(0)
                titleRow = colTitle.titleRow.GetValue()
                ' Columns without title text get no index.
                If colTitle.value IsNot Nothing Then
                    titleStr = colTitle.value.GetValue()
                    ' Titles must match these strings exactly. Both Ref and Num later feed RefNo.
                    Select Case titleStr
                        Case "Amount"
                            AmountIndex = colDesc.colID.GetValue()
                        Case "Date"
                            DateIndex = colDesc.colID.GetValue()
                        Case "Memo"
                            MemoIndex = colDesc.colID.GetValue()
                        Case "Type"
                            TypeIndex = colDesc.colID.GetValue()
                        Case "Ref"
                            RefNoIndex = colDesc.colID.GetValue()
                        Case "Num"
                            NumIndex = colDesc.colID.GetValue()
                        Case "Name"
                            NameIndex = colDesc.colID.GetValue()
                        Case "Clr"
                            ClrIndex = colDesc.colID.GetValue()
                        Case "Split"
                            SplitIndex = colDesc.colID.GetValue()
                        Case "Class"
                            ClassIndex = colDesc.colID.GetValue()
                        Case "icTxnID"
                            IDIndex = colDesc.colID.GetValue()
                    End Select
                End If
            Next

            ' Without report data the method ends after the column scan and adds nothing.
            If ReportRet.ReportData IsNot Nothing Then
                ' An entry in the report data list is used only when it carries a DataRow with a
                ' column data list. Any other kind of entry is passed over.
                For ReportDataCount = 0 To ReportRet.ReportData.ORReportDataList.Count - 1
                    ORReportData = ReportRet.ReportData.ORReportDataList.GetAt(ReportDataCount)
                    ' The fields are reset for each entry, so a value from the previous row never
                    ' carries into a row that lacks that column.
                    TranType = ""
                    Payee = ""
                    TxnID = ""
                    TranDate = ""
                    Account = ""
                    Memo = ""
                    Amount = 0
                    TranClass = ""
                    RefNo = ""
                    Cleared = ""
                    If ORReportData.DataRow IsNot Nothing Then
                        If ORReportData.DataRow.ColDataList IsNot Nothing Then
                            BankTrans = New CommonStructs.BankTransaction
                            ColDataList = ORReportData.DataRow.ColDataList
                            For ColCount = 0 To ColDataList.Count - 1
                                ' Cases are tested in order, so when two indices share a value
                                ' only the first matching case takes the cell. This matters for
                                ' indices that were never found, which all share zero, so a column
                                ' with ID 0 is read as the type.
                                Select Case ColDataList.GetAt(ColCount).colID.GetValue
                                    Case TypeIndex
                                        TranType = ColDataList.GetAt(ColCount).value.GetValue
                                    Case NameIndex
                                        Payee = ColDataList.GetAt(ColCount).value.GetValue
                                    Case AmountIndex
                                        ' The cell text is converted to Decimal implicitly. A
                                        ' non-numeric value throws, and the Catch logs it and ends
                                        ' the whole parse.
                                        Amount = ColDataList.GetAt(ColCount).value.GetValue
                                    Case MemoIndex
                                        Memo = ColDataList.GetAt(ColCount).value.GetValue
                                    Case NumIndex
                                        ' Num and Ref both write RefNo. When a row has both, the
                                        ' column that comes later in the row wins.
                                        RefNo = ColDataList.GetAt(ColCount).value.GetValue
                                    Case SplitIndex
                                        Account = ColDataList.GetAt(ColCount).value.GetValue()
                                        ' The split column holds a full account name whose levels
                                        ' are separated by colons. Each level is cleaned
                                        ' separately below.
                                        SplitTrans = Account.Split(":")
                                        ' Each segment keeps only the text after its "·", so
                                        ' "6000 · Office" becomes "Office". The segments are then
                                        ' joined again with ":", so parent and child both lose
                                        ' their numbers.
                                        For z = 0 To SplitTrans.Length - 1
                                            If SplitTrans(z).Contains("·") Then
                                                SplitTrans(z) = SplitTrans(z).Split("·")(1).Trim
                                            End If
                                        Next
                                        Account = String.Join(":", SplitTrans)
                                        ' Only one trailing colon is removed. For example,
                                        ' "Expenses:" becomes "Expenses".
                                        If Account.EndsWith(":") Then
                                            Account = Account.Substring(0, Account.Length - 1)
                                        End If
                                    Case DateIndex
                                        TranDate = ColDataList.GetAt(ColCount).value.GetValue
                                    Case IDIndex
                                        TxnID = ColDataList.GetAt(ColCount).value.GetValue()
                                    Case ClassIndex
                                        TranClass = ColDataList.GetAt(ColCount).value.GetValue
                                    Case RefNoIndex
                                        RefNo = ColDataList.GetAt(ColCount).value.GetValue
                                    Case ClrIndex
                                        Cleared = ColDataList.GetAt(ColCount).value.GetValue
                                End Select
                            Next
                            ' After the column loop, the transaction ID is taken from the last
                            ' cell of the row, replacing any value picked up through IDIndex. This
                            ' value is then passed twice to AddBankTransactionsRow.
                            TxnID = ColDataList.GetAt(ColDataList.Count - 1).value.GetValue
                            ' A row is skipped only when both the type and the date are empty. A
                            ' row with just one of them is still added.
                            If Not (String.IsNullOrEmpty(TranType) And String.IsNullOrEmpty(TranDate)) Then
                                ' The amount is negated before it is stored: a report amount of
                                ' 120.00 is saved as -120.00. The status is fixed to QB, and the
                                ' remaining positional fields get empty strings or False.
                                iBankTransList.AddBankTransactionsRow(TranDate, TranType, Decimal.Negate(Amount), TxnID, "", RefNo, "", False, Account, Memo, Payee, TxnID, "QB", "", "", "", TranClass, "", "", False, False, False, Cleared)
                            End If
                        End If
                    End If
                Next
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception
            log.Error("Error setting transaction clearing status. ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills an existing BankTransactions row from one check result and overwrites only the fields
    ''' it sets. An optional part of the check that is Nothing leaves the matching column as it was.
    ''' The type is fixed to Check, the status to QB, and the amount is stored negated. The account
    ''' is the single expense line's account, or the marker --Split-- when there are zero or several
    ''' expense lines.
    ''' </summary>
    Private Sub ParseCheckRet(ByVal iCheckRet As QBFC8Lib.ICheckRet, _
                              ByRef tran As CommonTables.BankTransactionsRow)
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            Dim tran2 As New CommonStructs.BankTransaction
            tran2.ClearBankTran()

            If iCheckRet.AccountRef.FullName IsNot Nothing Then
                tran.BankAcct = iCheckRet.AccountRef.FullName.GetValue
            End If
            tran.TranType = "Check"
            If iCheckRet.PayeeEntityRef IsNot Nothing Then
                tran.Payee = iCheckRet.PayeeEntityRef.FullName.GetValue()
            End If
            ' The sign is flipped, so a check of 75.00 is stored as -75.00. This matches the
            ' negative amounts ParseCCReportRet stores for report rows.
            If iCheckRet.Amount IsNot Nothing Then tran.Amount = -iCheckRet.Amount.GetValue

            If iCheckRet.Memo IsNot Nothing Then
                tran.Memo = iCheckRet.Memo.GetValue
            End If
            If iCheckRet.RefNumber IsNot Nothing Then tran.RefNo = iCheckRet.RefNumber.GetValue

            ' When the expense line list is Nothing, the row's Account column is not touched.
            If iCheckRet.ExpenseLineRetList IsNot Nothing Then
                ' With exactly one expense line, the row takes that line's account, or an empty
                ' string when the line has no account reference.
                If iCheckRet.ExpenseLineRetList.Count = 1 Then
                    If iCheckRet.ExpenseLineRetList.GetAt(0).AccountRef IsNot Nothing Then
                        tran.Account = iCheckRet.ExpenseLineRetList.GetAt(0).AccountRef.FullName.GetValue
                    Else
                        tran.Account = ""
                    End If
                Else
                    ' Any other count, zero included, gives --Split--. The same text is checked as
                    ' a class marker in AddQBOEDeposit.
                    tran.Account = "--Split--"
                End If
            End If
            ' Date and transaction ID are read without a Nothing check. A result lacking either
            ' one throws, and the Catch logs and rethrows it.
            tran.TranDate = iCheckRet.TxnDate.GetValue
            tran.TxnID = iCheckRet.TxnID.GetValue
            ' TxnID and AcctSoftID both receive the check's transaction ID.
            tran.AcctSoftID = iCheckRet.TxnID.GetValue
            tran.Status = "QB"

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception
            log.Error("Error reading check information ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sends one request, built by BuildPmtDepositAddRq for the given row, and passes the response
    ''' together with the same row to ParseRspStatus. With no session manager it throws
    ''' ConnectionFailure, which the Catch logs and rethrows.
    ''' </summary>
    Public Overloads Sub ReceivePayment(ByRef iBankTran As CommonTables.BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                'Instantiate the Request Message object using the
                ' Supplied interface
                Dim requestMsgSet As QBFC8Lib.IMsgSetRequest
                requestMsgSet = GetLatestMsgSetRequest()

                'Instantiate the Response Message object based on the
                'infromation filled out in the Request Message object
                requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue



                'Call the Build Method for the message you are going to send
                'Passing the Request Message Object so it can fill out any 
                'Specific information', string
                BuildPmtDepositAddRq(requestMsgSet, iBankTran)

                'Call the Do Request Method in the Session Manager Object,
                'Passing the Request Message to the QuickBooks Client
                'Application and Accepting all the information returned there
                Dim responseMsgSet As QBFC8Lib.IMsgSetResponse
                responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)

                ' The row is passed ByRef here, just as it was passed to the Build call, so both
                ' calls work on the caller's row object.
                ParseRspStatus(responseMsgSet, iBankTran)


            Else
                ' The throw sits inside the Try, so a missing session is also logged as an error
                ' before it reaches the caller.
                Throw New ConnectionFailure
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception
            log.Error("Error Receiving payment", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same send pattern as ReceivePayment. The request is a check add built by
    ''' BuildCheckAddRq, and iIncludeVAT is passed through to it unchanged.
    ''' </summary>
    Private Sub AddCheck(ByRef iBankTran As CommonTables.BankTransactionsRow, _
                         ByVal iIncludeVAT As Boolean)
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                'Instantiate the Request Message object using the
                ' Supplied interface
                Dim requestMsgSet As QBFC8Lib.IMsgSetRequest
                requestMsgSet = GetLatestMsgSetRequest()

                'Instantiate the Response Message object based on the
                'infromation filled out in the Request Message object
                requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue

                'Call the Build Method for the message you are going to send
                'Passing the Request Message Object so it can fill out any 
                'Specific information', string
                BuildCheckAddRq(requestMsgSet, iBankTran, iIncludeVAT)

                'Call the Do Request Method in the Session Manager Object,
                'Passing the Request Message to the QuickBooks Client
                'Application and Accepting all the information returned there
                Dim responseMsgSet As QBFC8Lib.IMsgSetResponse
                responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)

                ParseRspStatus(responseMsgSet, iBankTran)

            Else
                Throw New ConnectionFailure
            End If

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception
            log.Error("Error Receiving payment", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Clears the message set and appends a single check add request built from the row. When
    ''' TranItems is empty and Account has text, one expense line carries the whole amount.
    ''' Otherwise TranItems is read as XML, and each row of its first table becomes one expense
    ''' line. When the message set is Nothing, the method returns without changes.
    ''' </summary>
    Public Sub BuildCheckAddRq(ByVal requestMsgSet As QBFC8Lib.IMsgSetRequest, _
                               ByRef iBankTran As CommonTables.BankTransactionsRow, _
                               ByVal iIncludeVAT As Boolean)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If requestMsgSet Is Nothing Then Exit Sub

            'Clear all requests from the message

            requestMsgSet.ClearRequests()

            'Add the request to the message
            Dim CheckAddRq As QBFC8Lib.ICheckAdd
            CheckAddRq = requestMsgSet.AppendCheckAddRq


            CheckAddRq.AccountRef.FullName.SetValue(iBankTran.BankAcct)
            ' Comparing a String with Nothing in VB is also true for an empty string, so an empty
            ' payee leaves the payee reference unset.
            If iBankTran.Payee <> Nothing Then CheckAddRq.PayeeEntityRef.FullName.SetValue(iBankTran.Payee)
            CheckAddRq.TxnDate.SetValue(iBankTran.TranDate)
            CheckAddRq.Memo.SetValue(iBankTran.Memo)

            ' IsToBePrinted is set to True or False in every case, so the request always carries
            ' this field.
            If iBankTran.ToBePrinted Then
                CheckAddRq.IsToBePrinted.SetValue(True)
            Else
                CheckAddRq.IsToBePrinted.SetValue(False)
            End If
            ' The tax-included flag is set only when VAT is requested. Otherwise the field is not
            ' set at all.
            If iIncludeVAT Then CheckAddRq.IsTaxIncluded.SetValue(True)

            CheckAddRq.RefNumber.SetValue(iBankTran.RefNo)
            ' This is the single-line case: no item XML and a non-empty account.
            If String.IsNullOrEmpty(iBankTran.TranItems) And iBankTran.Account.ToString.Length > 0 Then
                Dim checkLineAdd As QBFC8Lib.IExpenseLineAdd
                Dim Amount As Decimal

                checkLineAdd = CheckAddRq.ExpenseLineAddList.Append()
                checkLineAdd.AccountRef.FullName.SetValue(iBankTran.Account)
                ' This uses the same Nothing comparison as the payee, so an empty class or an
                ' empty customer is skipped.
                If iBankTran.TranClass <> Nothing Then checkLineAdd.ClassRef.FullName.SetValue(iBankTran.TranClass)
                If iBankTran.CustomerJob <> Nothing Then
                    checkLineAdd.CustomerRef.FullName.SetValue(iBankTran.CustomerJob)
                    ' A line with a customer starts as not billable and switches to billable only
                    ' when the row's Billable flag is True. Without a customer, no billable status
                    ' is sent.
                    checkLineAdd.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.bsNotBillable)
                    If iBankTran.Billable Then
                        checkLineAdd.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.bsBillable)
                    End If
                End If
                Amount = iBankTran.Amount
                ' Check rows hold their amount as a negative number, so the sign is flipped for
                ' the line: a row amount of -200.00 becomes a line amount of 200.00.
                Amount = Amount * -1
                checkLineAdd.Amount.SetValue(Amount)

            Else
                Dim TranItems As New System.Data.DataSet
                Dim itemStr As String
                Dim act_reader As System.IO.StringReader
                Dim l As Integer
                Dim checkLineAdd As QBFC8Lib.IExpenseLineAdd
                Dim Amount As Decimal

                ' TranItems holds DataSet XML. ReadXml infers the tables from it, and only
                ' Tables(0) is used, with one expense line per row.
                act_reader = New System.IO.StringReader(iBankTran.TranItems)
                TranItems.ReadXml(act_reader)
                For l = 0 To TranItems.Tables(0).Rows.Count - 1
                    checkLineAdd = CheckAddRq.ExpenseLineAddList.Append()

                    ' XmlConvert.DecodeName turns escaped sequences such as _x0020_ back into the
                    ' characters they stand for. The Object cell is converted to String
                    ' implicitly.
                    itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("Account"))
                    checkLineAdd.AccountRef.FullName.SetValue(itemStr)

                    ' An empty cell reads as DBNull, whose text is empty, so in practice the
                    ' length test decides whether a customer is set.
                    If TranItems.Tables(0).Rows(l).Item("CustomerJob") IsNot Nothing Then
                        If TranItems.Tables(0).Rows(l).Item("CustomerJob").ToString.Length > 0 Then
                            itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("CustomerJob"))
                            checkLineAdd.CustomerRef.FullName.SetValue(itemStr)
                            checkLineAdd.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.bsNotBillable)

                            If TranItems.Tables(0).Rows(l).Item("Billable") IsNot Nothing Then
                                If TranItems.Tables(0).Rows(l).Item("Billable").ToString.Length > 0 Then
                                    itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("Billable"))
                                    ' Billable must decode to exactly "True". Values such as
                                    ' "true" or "1" leave the line not billable.
                                    If itemStr.Equals("True") Then
                                        checkLineAdd.BillableStatus.SetValue(QBFC8Lib.ENBillableStatus.bsBillable)
                                    End If
                                End If
                            End If
                        End If
                    End If

                    If TranItems.Tables(0).Rows(l).Item("Memo") IsNot Nothing Then
                        If TranItems.Tables(0).Rows(l).Item("Memo").ToString.Length > 0 Then
                            itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("Memo"))
                            checkLineAdd.Memo.SetValue(itemStr)
                        End If
                    End If

                    If TranItems.Tables(0).Rows(l).Item("TranClass") IsNot Nothing Then
                        If TranItems.Tables(0).Rows(l).Item("TranClass").ToString.Length > 0 Then
                            itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("TranClass"))
                            checkLineAdd.ClassRef.FullName.SetValue(itemStr)
                        End If
                    End If
                    ' The decoded text becomes a Decimal by implicit conversion. Item amounts are
                    ' sent as stored, unlike the single-line case, which flips the sign.
                    Amount = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("Amount"))
                    checkLineAdd.Amount.SetValue(Amount)

                Next
                
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sends a deposit add built by BuildDepositAddRq, logs both the request and the response XML
    ''' at debug level, and hands the response to ParseRspStatus.
    ''' </summary>
    Private Sub AddDeposit(ByRef iBankTran As CommonTables.BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                'Instantiate the Request Message object using the
                ' Supplied interface
                Dim requestMsgSet As QBFC8Lib.IMsgSetRequest
                requestMsgSet = GetLatestMsgSetRequest()

                'Instantiate the Response Message object based on the
                'infromation filled out in the Request Message object
                requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue


                'Call the Build Method for the message you are going to send
                'Passing the Request Message Object so it can fill out any 
                'Specific information', string
                BuildDepositAddRq(requestMsgSet, iBankTran)
                log.Debug(requestMsgSet.ToXMLString)

                'Call the Do Request Method in the Session Manager Object,
                'Passing the Request Message to the QuickBooks Client
                'Application and Accepting all the information returned there
                Dim responseMsgSet As QBFC8Lib.IMsgSetResponse
                responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString)

                ParseRspStatus(responseMsgSet, iBankTran)

            Else
                Throw New ConnectionFailure
            End If

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Records a deposit as a journal entry instead of a deposit add. The bank account is debited
    ''' with the row amount, and the credit side comes from either the single account or the item
    ''' rows. BuildJournalEntryAddRq then fills the message set. The entry's RefNumber is set to
    ''' DEPOSIT, and its memo and date come from the row.
    ''' </summary>
    Private Sub AddQBOEDeposit(ByRef iBankTran As CommonTables.BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                'Instantiate the Request Message object using the
                ' Supplied interface
                Dim requestMsgSet As QBFC8Lib.IMsgSetRequest
                requestMsgSet = GetLatestMsgSetRequest()

                'Instantiate the Response Message object based on the
                'infromation filled out in the Request Message object
                requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue


                ' JournalTbl only creates the header row. That row is never added to the table and
                ' is passed directly to BuildJournalEntryAddRq.
                Dim JournalTbl As New CommonTables.JournalEntryDataTable
                Dim JournalRow As CommonTables.JournalEntryRow
                'Call the Build Method for the message you are going to send
                'Passing the Request Message Object so it can fill out any 
                'Specific information', string
                JournalRow = JournalTbl.NewJournalEntryRow()
                JournalRow.Memo = iBankTran.Memo
                JournalRow.RefNumber = "DEPOSIT"
                JournalRow.TxnDate = iBankTran.TranDate

                Dim JournalLnTbl As New CommonTables.JournalLineDataTable
                Dim JournalLnRow As CommonTables.JournalLineRow
                Dim JournalLnRow2 As CommonTables.JournalLineRow
                ' Single-account case: two lines with the same amount, a debit to BankAcct and a
                ' credit to Account. A 300.00 deposit gives a debit of 300.00 and a credit of
                ' 300.00.
                If String.IsNullOrEmpty(iBankTran.TranItems) AndAlso iBankTran.Account.ToString.Length > 0 Then
                    JournalLnRow = JournalLnTbl.NewJournalLineRow
                    JournalLnRow.AccountRef = iBankTran.BankAcct
                    JournalLnRow.ClassRef = iBankTran.TranClass
                    JournalLnRow.DebitAmount = iBankTran.Amount
                    JournalLnRow.CustomerRef = iBankTran.CustomerJob
                    JournalLnRow.Billable = iBankTran.Billable

                    JournalLnTbl.AddJournalLineRow(JournalLnRow)

                    JournalLnRow2 = JournalLnTbl.NewJournalLineRow
                    JournalLnRow2.AccountRef = iBankTran.Account
                    JournalLnRow2.ClassRef = iBankTran.TranClass
                    JournalLnRow2.CreditAmount = iBankTran.Amount
                    ' The credit line takes its customer reference from Payee, while the debit
                    ' line uses CustomerJob.
                    JournalLnRow2.CustomerRef = iBankTran.Payee
                    JournalLnRow2.Billable = iBankTran.Billable

                    JournalLnTbl.AddJournalLineRow(JournalLnRow2)
                Else
                    Dim TranItems As New System.Data.DataSet
                    Dim itemStr As String
                    Dim act_reader As System.IO.StringReader
                    Dim l As Integer

                    act_reader = New System.IO.StringReader(iBankTran.TranItems)
                    TranItems.ReadXml(act_reader)
                    ' Split case: one debit line to the bank account for the row's total, followed
                    ' by one credit line for each item row.
                    JournalLnRow2 = JournalLnTbl.NewJournalLineRow()
                    JournalLnRow2.AccountRef = iBankTran.BankAcct
                    ' A TranClass of --Split-- is replaced by an empty class on the debit line.
                    ' Any other value is copied as is.
                    If Not iBankTran.TranClass.Equals("--Split--") Then
                        JournalLnRow2.ClassRef = iBankTran.TranClass
                    Else
                        JournalLnRow2.ClassRef = ""
                    End If
                    JournalLnRow2.DebitAmount = iBankTran.Amount
                    JournalLnRow2.CustomerRef = iBankTran.CustomerJob
                    JournalLnRow2.Billable = iBankTran.Billable

                    JournalLnTbl.AddJournalLineRow(JournalLnRow2)
                    For l = 0 To TranItems.Tables(0).Rows.Count - 1
                        JournalLnRow = JournalLnTbl.NewJournalLineRow()
                        ' An item row with a TXNID credits the Undeposited Funds account and uses
                        ' that decoded ID as the line memo. No account, customer or class from the
                        ' item is used for it.
                        If TranItems.Tables(0).Rows(l).Item("TXNID") <> Nothing Then
                            JournalLnRow.AccountRef = "Undeposited Funds"
                            itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("Amount"))
                            If Not String.IsNullOrEmpty(itemStr) Then
                                ' Decimal.Parse uses the current culture. An empty amount leaves
                                ' CreditAmount unset.
                                JournalLnRow.CreditAmount = Decimal.Parse(itemStr)
                            End If
                            itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("TXNID"))
                            JournalLnRow.Memo = itemStr

                        Else
                            ' For other item rows, each field is set only when its decoded text is
                            ' not empty.
                            itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("Account"))
                            If Not String.IsNullOrEmpty(itemStr) Then
                                JournalLnRow.AccountRef = itemStr
                            End If

                            itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("CustomerJob"))
                            If Not String.IsNullOrEmpty(itemStr) Then
                                JournalLnRow.CustomerRef = itemStr
                            End If

                            itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("Amount"))
                            If Not String.IsNullOrEmpty(itemStr) Then
                                JournalLnRow.CreditAmount = Decimal.Parse(itemStr)
                            End If

                            itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("Memo"))
                            If Not String.IsNullOrEmpty(itemStr) Then
                                JournalLnRow.Memo = itemStr
                            End If

                            ' A missing or blank class becomes an empty string, so these lines
                            ' always carry a ClassRef value.
                            If TranItems.Tables(0).Rows(l).Item("TranClass") IsNot Nothing Then
                                If TranItems.Tables(0).Rows(l).Item("TranClass").ToString.Length > 0 Then
                                    itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("TranClass"))
                                    JournalLnRow.ClassRef = itemStr
                                Else
                                    JournalLnRow.ClassRef = ""
                                End If
                            Else
                                JournalLnRow.ClassRef = ""
                            End If
                        End If
                        JournalLnTbl.AddJournalLineRow(JournalLnRow)
                    Next
                End If


                ' No totals are compared here. The debit line carries the row amount and the
                ' credit lines carry the item amounts as given, for example a 500.00 debit against
                ' item credits of 200.00 and 300.00.
                BuildJournalEntryAddRq(requestMsgSet, JournalRow, JournalLnTbl)
                log.Debug(requestMsgSet.ToXMLString)

                'Call the Do Request Method in the Session Manager Object,
                'Passing the Request Message to the QuickBooks Client
                'Application and Accepting all the information returned there
                Dim responseMsgSet As QBFC8Lib.IMsgSetResponse
                responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString)

                ParseRspStatus(responseMsgSet, iBankTran)

            Else
                Throw New ConnectionFailure
            End If

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Clears the message set and appends one deposit add for the row's date, bank account and
    ''' memo. The lines take the same two shapes as in BuildCheckAddRq: one line for the single
    ''' account, or one line per row of the first table in TranItems. Amounts are sent with the sign
    ''' they are stored with.
    ''' </summary>
    Private Sub BuildDepositAddRq(ByRef requestMsgSet As QBFC8Lib.IMsgSetRequest, _
                                        ByVal iBankTran As CommonTables.BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If requestMsgSet Is Nothing Then Exit Sub

            'Clear all requests from the message

            requestMsgSet.ClearRequests()

            'Add the request to the message
            Dim depositAddRq As QBFC8Lib.IDepositAdd
            depositAddRq = requestMsgSet.AppendDepositAddRq

            depositAddRq.TxnDate.SetValue(iBankTran.TranDate)
            depositAddRq.DepositToAccountRef.FullName.SetValue(iBankTran.BankAcct)
            depositAddRq.Memo.SetValue(iBankTran.Memo)
            If String.IsNullOrEmpty(iBankTran.TranItems) AndAlso iBankTran.Account.ToString.Length > 0 Then
                Dim depositLineAdd As QBFC8Lib.IDepositLineAdd
                depositLineAdd = depositAddRq.DepositLineAddList.Append()
                depositLineAdd.ORDepositLineAdd.DepositInfo.AccountRef.FullName.SetValue(iBankTran.Account)
                ' Payee is set first, and CustomerJob overwrites it when present, so the entity is
                ' CustomerJob whenever both are filled.
                If Not String.IsNullOrEmpty(iBankTran.Payee) Then depositLineAdd.ORDepositLineAdd.DepositInfo.EntityRef.FullName.SetValue(iBankTran.Payee)
                If Not String.IsNullOrEmpty(iBankTran.CustomerJob) Then depositLineAdd.ORDepositLineAdd.DepositInfo.EntityRef.FullName.SetValue(iBankTran.CustomerJob)
                depositLineAdd.ORDepositLineAdd.DepositInfo.Amount.SetValue(iBankTran.Amount)
                ' The Nothing comparison also skips an empty class.
                If iBankTran.TranClass <> Nothing Then depositLineAdd.ORDepositLineAdd.DepositInfo.ClassRef.FullName.SetValue(iBankTran.TranClass)
            Else
                Dim TranItems As New System.Data.DataSet
                Dim itemStr As String
                Dim act_reader As System.IO.StringReader
                Dim l As Integer
                Dim depositLineAdd As QBFC8Lib.IDepositLineAdd

                act_reader = New System.IO.StringReader(iBankTran.TranItems)
                TranItems.ReadXml(act_reader)
                For l = 0 To TranItems.Tables(0).Rows.Count - 1
                    depositLineAdd = depositAddRq.DepositLineAddList.Append()
                    ' An item row with a TXNID becomes a payment line that refers to an existing
                    ' transaction by that ID. None of its other fields are sent.
                    If TranItems.Tables(0).Rows(l).Item("TXNID") <> Nothing Then
                        itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("TXNID"))
                        depositLineAdd.ORDepositLineAdd.PaymentLine.PaymentTxnID.SetValue(itemStr)
                    Else
                        itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("Account"))
                        If Not String.IsNullOrEmpty(itemStr) Then
                            depositLineAdd.ORDepositLineAdd.DepositInfo.AccountRef.FullName.SetValue(itemStr)
                        End If
                        itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("CustomerJob"))
                        If Not String.IsNullOrEmpty(itemStr) Then
                            depositLineAdd.ORDepositLineAdd.DepositInfo.EntityRef.FullName.SetValue(itemStr)
                        End If
                        itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("Amount"))
                        If Not String.IsNullOrEmpty(itemStr) Then
                            ' The amount is passed as decoded text and converted by late binding
                            ' under Option Strict Off. Text that is not numeric throws and is
                            ' logged.
                            depositLineAdd.ORDepositLineAdd.DepositInfo.Amount.SetValue(itemStr)
                        End If
                        itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("Memo"))
                        If Not String.IsNullOrEmpty(itemStr) Then
                            depositLineAdd.ORDepositLineAdd.DepositInfo.Memo.SetValue(itemStr)
                        End If
                        If TranItems.Tables(0).Rows(l).Item("TranClass") IsNot Nothing Then
                            If TranItems.Tables(0).Rows(l).Item("TranClass").ToString.Length > 0 Then
                                itemStr = System.Xml.XmlConvert.DecodeName(TranItems.Tables(0).Rows(l).Item("TranClass"))
                                depositLineAdd.ORDepositLineAdd.DepositInfo.ClassRef.FullName.SetValue(itemStr)
                            End If
                        End If
                    End If
                Next
            End If
            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same send pattern with a request from BuildCCBillPmtAddRq. It logs the request
    ''' and response XML at debug level and then passes the response with the row to ParseRspStatus.
    ''' </summary>
    Private Sub AddCCBillPayment(ByRef iBankTran As CommonTables.BankTransactionsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                'Instantiate the Request Message object using the
                ' Supplied interface
                Dim requestMsgSet As QBFC8Lib.IMsgSetRequest
                requestMsgSet = GetLatestMsgSetRequest()

                'Instantiate the Response Message object based on the
                'infromation filled out in the Request Message object
                requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeContinue


                BuildCCBillPmtAddRq(requestMsgSet, iBankTran)
                log.Debug(requestMsgSet.ToXMLString)

                'Call the Do Request Method in the Session Manager Object,
                'Passing the Request Message to the QuickBooks Client
                'Application and Accepting all the information returned there
                Dim responseMsgSet As QBFC8Lib.IMsgSetResponse
                responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString)

                ParseRspStatus(responseMsgSet, iBankTran)

            Else
                Throw New ConnectionFailure
            End If

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Catch ex As System.Exception
            log.Error("Error get account for accounttype: ", ex)
            Throw ex
        End Try
    End Sub

#End Region

End Class
