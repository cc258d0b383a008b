Imports AcctingBaseClass
Imports VelvoTix.CommonClasses.CommonTables
Imports VelvoTix.CommonClasses
Imports QBFC8Lib
Imports AcctingBaseClass.AcctSoftCommon

#Region "Queries"
Partial Public Class QBProvider
    Inherits AcctSoftBaseClass

#Region "Declarations"
#End Region

    ''' <summary>
    ''' Returns other names (note that this includes employees).  Note that the other name list return
    ''' does not contain the .90 release attributes.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetOtherNames() As OtherNamesDataTable
        log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)

        Try
            Dim otDT As New OtherNamesDataTable

            Dim acctNumber As String
            Dim IDX As Integer

            If QBSessionMgr Is Nothing Then
                Throw New System.Exception("Connection to QB required for QB OtherName retrieval")
            End If
            Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
            ' Only one request is appended, so roeContinue has nothing after it to continue. A
            ' failed query is not raised here: its response is read as is, and a missing Detail
            ' gives an empty table.
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            Dim OtherNameQueryRq As IOtherNameQuery = requestMsgSet.AppendOtherNameQueryRq()

            ''Set field value for ActiveStatus
            OtherNameQueryRq.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)

            ''To include ListID, Name, AccountNumber (ListID, Name, AccountNumber is not listed in QBXML 2, but listed in QBXML 3 and beyond
            If (QBXMLVersion >= "4" And Not IsQBOE()) Then
                OtherNameQueryRq.IncludeRetElementList.Add("ListID")
                OtherNameQueryRq.IncludeRetElementList.Add("Name")
                OtherNameQueryRq.IncludeRetElementList.Add("AccountNumber")
            End If

            ' Request and response XML are logged at debug level, so full records reach the log
            ' when debug logging is on.
            log.Debug(requestMsgSet.ToXMLString)
            Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
            ' Returns Nothing, not an empty table, when no response list came back, so callers
            ' must check for Nothing. A response with no records gives an empty table instead.
            If responseMsgSet.ResponseList Is Nothing Then
                Return Nothing
            End If
            log.Debug(responseMsgSet.ToXMLString)

            ' Exactly one query was appended, so its response is item 0.
            Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)

            response = responseMsgSet.ResponseList.GetAt(0)
            Dim otherNameRetList As IOtherNameRetList = response.Detail
            Dim otherNameRet As IOtherNameRet
            If Not otherNameRetList Is Nothing Then
                For IDX = 0 To otherNameRetList.Count - 1
                    otherNameRet = otherNameRetList.GetAt(IDX)
                    ' A row that throws is logged and skipped; the remaining rows are still read.
                    Try
                        ' Elements absent from the record come back as Nothing; an absent account
                        ' number is stored as "".
                        If otherNameRet.AccountNumber Is Nothing Then
                            acctNumber = ""
                        Else
                            acctNumber = otherNameRet.AccountNumber.GetValue
                        End If
                        ' Other names are flat, so 0 is passed where the other lists pass
                        ' Sublevel. The name also fills both the first and the last argument.
                        otDT.AddOtherNamesRow(otherNameRet.Name.GetValue, _
                            AcctSoftBaseClass.CreateDisplayName(otherNameRet.Name.GetValue, 0, _
                             "Other Name"), _
                            acctNumber, 0, _
                            otherNameRet.Name.GetValue())
                    Catch ex As System.Exception
                        log.Error("QB Provider Get Other Names", ex)
                    End Try
                Next
            End If

            log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return otDT
        Catch ex As System.Exception
            ' Logged here and rethrown, so callers still see the failure.
            log.Error("Error getting other names.", ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns customers ordered by name.  Query only includes those that are active and does not include sublevels.
    ''' Note that the customer list return does not contain the .90 release attributes.
    ''' </summary>
    ''' <returns>customers table (top-level customers only).</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetCustomers(ByVal minimalresults As Boolean) As CustomersDataTable
        log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Try
            Dim custDT As New CustomersDataTable
            Dim acctNumber As String
            Dim IDX, IDX2 As Integer
            Dim morePages As Boolean = True
            ' "!" sorts before digits and letters, so the first request's name range starts at the
            ' front of the list. After each page this holds the last top-level name read, and the
            ' next page starts from there.
            Dim NextName As String = "!"

            ' The loop runs again only while morePages is True, so True means another page is
            ' wanted. Only the QBOE branch below can set it back to True, so against the desktop
            ' product the body runs exactly once.
            While morePages
                If QBSessionMgr Is Nothing Then
                    Throw New System.Exception("Connection to QB required for QB payee retrieval")
                End If
                Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                Dim CustomerQueryRq As ICustomerQuery = requestMsgSet.AppendCustomerQueryRq()

                'Here add the request to QBFC same as QBPOSFC
                'Set field value for ActiveStatus
                CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)
                ' The modified-date range runs from 1980 to the moment of the call, so a record
                ' stamped later than the call is left out of this pass.
                CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.FromModifiedDate.SetValue(#1/1/1980#, False)
                CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ToModifiedDate.SetValue(Now, False)
                'Set field value for NameRangeFilter so that we get all the records
                CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue(NextName)

                ''To include Name, AccountNumber, FullName, SubLevel (Name, AccountNumber, FullName, SubLevel is not listed in QBXML 2, but listed in QBXML 3 and beyond
                If (QBXMLVersion >= "4" And minimalresults And Not IsQBOE()) Then
                    CustomerQueryRq.IncludeRetElementList.Add("Name")
                    CustomerQueryRq.IncludeRetElementList.Add("AccountNumber")
                    CustomerQueryRq.IncludeRetElementList.Add("FullName")
                    CustomerQueryRq.IncludeRetElementList.Add("Sublevel")
                End If

                ' Owner ID "0" asks for the public custom fields, which arrive in DataExtRetList.
                ' Without it, that list comes back Nothing, and no custom-field columns or text
                ' are produced.
                CustomerQueryRq.OwnerIDList.Add("0")

                log.Debug(requestMsgSet.ToXMLString)
                Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)

                If responseMsgSet.ResponseList Is Nothing Then
                    Return Nothing
                End If
                log.Debug(responseMsgSet.ToXMLString)

                Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)

                response = responseMsgSet.ResponseList.GetAt(0) 'Gets the first and only item in the customerRetList
                Dim customerRetList As ICustomerRetList = response.Detail
                Dim custRet As ICustomerRet
                If Not customerRetList Is Nothing Then
                    For IDX = 0 To customerRetList.Count - 1
                        custRet = customerRetList.GetAt(IDX)
                        'removing subcustomers
                        Try
                            ' The name range includes FromName, so a later page starts with the
                            ' customer that set NextName; it is not added again.
                            If IDX = 0 AndAlso custRet.Name.GetValue().Equals(NextName) Then Continue For
                            ' Rows with Sublevel above 0 are dropped here; GetCustomerJobs keeps
                            ' them. Sublevel is read without a Nothing check, so it must be in the
                            ' response.
                            If (customerRetList.GetAt(IDX).Sublevel.GetValue() = 0) Then
                                If custRet.AccountNumber Is Nothing Then
                                    acctNumber = ""
                                Else
                                    acctNumber = custRet.AccountNumber.GetValue
                                End If

                                ' Only top-level rows move NextName forward. If a page ends with
                                ' sub-customers, the next page still starts from the last
                                ' top-level name before them.
                                NextName = custRet.Name.GetValue()

                                Dim CustRow As CustomersRow = custDT.NewCustomersRow
                                With CustRow
                                    .Name = custRet.Name.GetValue
                                    .FullName = custRet.FullName.GetValue
                                    .DisplayName = AcctSoftBaseClass.CreateDisplayName(custRet.Name.GetValue, custRet.Sublevel.GetValue, _
                                                                                  "Customer")
                                    .SubLevel = custRet.Sublevel.GetValue
                                    .AccountNumber = acctNumber
                                    If Not custRet.BillAddress Is Nothing Then
                                        If Not custRet.BillAddress.Addr1 Is Nothing Then
                                            .BillAddr1 = custRet.BillAddress.Addr1.GetValue
                                        End If
                                        If Not custRet.BillAddress.Addr2 Is Nothing Then
                                            .BillAddr2 = custRet.BillAddress.Addr2.GetValue
                                        End If
                                        If Not custRet.BillAddress.City Is Nothing Then
                                            .BillCity = custRet.BillAddress.City.GetValue
                                        End If
                                        If Not custRet.BillAddress.PostalCode Is Nothing Then
                                            .BillPostalCode = custRet.BillAddress.PostalCode.GetValue
                                        End If
                                    End If
                                    If Not custRet.Balance Is Nothing Then
                                        .Balance = custRet.Balance.GetValue
                                    End If
                                    If Not custRet.TotalBalance Is Nothing Then
                                        .TotalBalance = custRet.TotalBalance.GetValue
                                    End If

                                    ' Each custom field name becomes a String column, added the
                                    ' first time any row carries a value for it. Rows without that
                                    ' field keep DBNull there. For example, a field Region = East
                                    ' adds column "Region" and sets it to "East" on this row. A
                                    ' field whose name matches an existing column writes into that
                                    ' column.
                                    If Not custRet.DataExtRetList Is Nothing Then
                                        .DataExtensions = ""
                                        For IDX2 = 0 To custRet.DataExtRetList.Count - 1
                                            Dim dataExtRet As IDataExtRet = custRet.DataExtRetList.GetAt(IDX2)
                                            If Not dataExtRet.DataExtValue Is Nothing Then
                                                If Not custDT.Columns.Contains(dataExtRet.DataExtName.GetValue) Then
                                                    custDT.Columns.Add(dataExtRet.DataExtName.GetValue, GetType(String))
                                                End If
                                                CustRow(dataExtRet.DataExtName.GetValue) = dataExtRet.DataExtValue.GetValue
                                            End If
                                        Next
                                    End If
                                End With

                                ' A row that fails anywhere above never reaches the table, but
                                ' custom-field columns already added for it stay on the table.
                                custDT.AddCustomersRow(CustRow)
                            End If
                        Catch ex As System.Exception
                            log.Error("QB Provider: Get Customers row", ex)
                        End Try
                    Next
                    ' Under QBOE, a page of exactly 1000 rows is taken to mean more may follow.
                    ' The next pass then asks for names from NextName on. Any other count, or the
                    ' desktop product, ends the loop.
                    If Not customerRetList Is Nothing And customerRetList.Count = 1000 And IsQBOE() Then
                        morePages = True
                    Else
                        morePages = False
                    End If
                Else
                    morePages = False
                End If
            End While

            log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return custDT
        Catch ex As System.Exception
            log.Error("Error getting other names.", ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns jobs ordered by name.  Query includes those that are active and includes sublevels. 
    ''' returns jobs as customer entities (since the billing software
    ''' sees a job a full customer
    ''' Note that the customer list return does not contain the .90 release attributes.
    ''' </summary>
    ''' <returns>CustomerDataTable with the jobs in it</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetCustomerJobs(ByVal minimalresults As Boolean) As CustomersDataTable
        log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Try
            Dim custDT As New CustomersDataTable

            Dim acctNumber As String
            Dim IDX, IDX2 As Integer

            If QBSessionMgr Is Nothing Then
                Throw New System.Exception("Connection to QB required for QB payee retrieval")
            End If
            Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            Dim CustomerQueryRq As ICustomerQuery = requestMsgSet.AppendCustomerQueryRq()

            'Here add the request to QBFC same as QBPOSFC
            'Set field value for ActiveStatus
            CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)
            CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.FromModifiedDate.SetValue(#1/1/1980#, False)
            CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ToModifiedDate.SetValue(Now, False)


            ''To include Name, AccountNumber, FullName, SubLevel (Name, AccountNumber, FullName, SubLevel is not listed in QBXML 2, but listed in QBXML 3 and beyond
            If (QBXMLVersion >= "4" And minimalresults And Not IsQBOE()) Then
                CustomerQueryRq.IncludeRetElementList.Add("Name")
                CustomerQueryRq.IncludeRetElementList.Add("AccountNumber")
                CustomerQueryRq.IncludeRetElementList.Add("FullName")
                CustomerQueryRq.IncludeRetElementList.Add("Sublevel")
            End If

            CustomerQueryRq.OwnerIDList.Add("0")

            log.Debug(requestMsgSet.ToXMLString)
            Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)

            If responseMsgSet.ResponseList Is Nothing Then
                Return Nothing
            End If
            log.Debug(responseMsgSet.ToXMLString)

            Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)

            response = responseMsgSet.ResponseList.GetAt(0) 'Gets the first and only item in the customerRetList
            Dim customerRetList As ICustomerRetList = response.Detail
            Dim custRet As ICustomerRet
            If Not customerRetList Is Nothing Then
                ' Every level is kept: top-level customers and their jobs alike. A row that throws
                ' is logged and left out, and the remaining rows are still read.
                For IDX = 0 To customerRetList.Count - 1
                    Try
                        custRet = customerRetList.GetAt(IDX)

                        If custRet.AccountNumber Is Nothing Then
                            acctNumber = ""
                        Else
                            acctNumber = custRet.AccountNumber.GetValue
                        End If

                        'adding job ability (jobs are listed as subcustomers, but i assume that we would also want to have the name checked (no more incomplete records))
                        Dim CustRow As CustomersRow = custDT.NewCustomersRow
                        With CustRow
                            .Name = custRet.Name.GetValue
                            .FullName = custRet.FullName.GetValue
                            .DisplayName = AcctSoftBaseClass.CreateDisplayName(custRet.Name.GetValue, custRet.Sublevel.GetValue, _
                                                                          "Customer")
                            .SubLevel = custRet.Sublevel.GetValue

                            .AccountNumber = acctNumber
                            If Not custRet.BillAddress Is Nothing Then
                                If Not custRet.BillAddress.Addr1 Is Nothing Then
                                    .BillAddr1 = custRet.BillAddress.Addr1.GetValue
                                End If
                                If Not custRet.BillAddress.Addr2 Is Nothing Then
                                    .BillAddr2 = custRet.BillAddress.Addr2.GetValue
                                End If
                                If Not custRet.BillAddress.City Is Nothing Then
                                    .BillCity = custRet.BillAddress.City.GetValue
                                End If
                                If Not custRet.BillAddress.PostalCode Is Nothing Then
                                    .BillPostalCode = custRet.BillAddress.PostalCode.GetValue
                                End If
                            End If
                            If Not custRet.Balance Is Nothing Then
                                .Balance = custRet.Balance.GetValue
                            End If
                            If Not custRet.TotalBalance Is Nothing Then
                                .TotalBalance = custRet.TotalBalance.GetValue
                            End If
                            ' Unlike GetCustomers, custom fields here go only into the
                            ' DataExtensions text; no columns are added to the table.
                            If Not custRet.DataExtRetList Is Nothing Then
                                ' Builds one text block per row. A single field Region = East
                                ' gives the lines "<DataExtensions>", "<Region>East</Region>",
                                ' "</DataExtensions>", each ending in CR LF.
                                .DataExtensions = .DataExtensions & "<DataExtensions>" & vbCrLf
                                For IDX2 = 0 To custRet.DataExtRetList.Count - 1
                                    Dim dataExtRet As IDataExtRet = custRet.DataExtRetList.GetAt(IDX2)
                                    If Not dataExtRet.DataExtValue Is Nothing Then
                                        .DataExtensions = .DataExtensions & "<" & System.Xml.XmlConvert.EncodeLocalName(dataExtRet.DataExtName.GetValue) & ">" _
                                             & System.Security.SecurityElement.Escape(dataExtRet.DataExtValue.GetValue.ToString) & "</" & System.Xml.XmlConvert.EncodeLocalName(dataExtRet.DataExtName.GetValue) & ">" & vbCrLf
                                    End If
                                Next
                                .DataExtensions = .DataExtensions & "</DataExtensions>" & vbCrLf
                            End If
                        End With
                        custDT.AddCustomersRow(CustRow)

                    Catch ex As System.Exception
                        log.Error("QB Provider:  Error getting customer/job row", ex)
                    End Try
                Next
            End If

            log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return custDT
        Catch ex As System.Exception
            log.Error("Error getting other names.", ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns expense category accounts ordered by name.  Query includes those that are active and does include sublevels.
    ''' </summary>
    ''' <returns>Account table containing the expense accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetExpAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atExpense)
    End Function

    ''' <summary>
    ''' Returns other expense category accounts ordered by name.  Query includes those that are active and does include sublevels.
    ''' </summary>
    ''' <returns>Account table containing the other expense accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetOtherExpAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atOtherExpense)
    End Function

    ''' <summary>
    ''' Returns income category accounts ordered by name.  Query include those that are active and does 
    ''' not include sublevels.
    ''' </summary>
    ''' <returns>Account table containing the income accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetIncAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atIncome)
    End Function


    ''' <summary>
    ''' Returns other income category accounts ordered by name.  Query include those that are active and does 
    ''' include sublevels. 
    ''' </summary>
    ''' <returns>Account table containing the other income accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetOtherIncAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atOtherIncome)
    End Function

    Public Overrides Function GetOtherCurrentLiabAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atOtherCurrentLiability)
    End Function

    ''' <summary>
    ''' Returns other current liability category accounts ordered by name.  Query include those that are <u>active</u> and does 
    ''' include sublevels.
    ''' </summary>
    ''' <returns>Account table containing the other current liability accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetOtherCurrentAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atOtherCurrentLiability)
    End Function

    ''' <summary>
    ''' Returns other asset category accounts ordered by name.  Query include those that are active and does 
    ''' include sublevels. 
    ''' </summary>
    ''' <returns>Account table containing the other asset accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetOtherAssetsAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atOtherAsset)
    End Function
    Public Overrides Function GetNonPostingAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atNonPosting)
    End Function

    ''' <summary>
    ''' Returns long liability category accounts ordered by name.  Query include those that are active and does 
    ''' not include sublevels. 
    ''' </summary>
    ''' <returns>Account table containing the long liability accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetLongLiabAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atLongTermLiability)
    End Function

    ''' <summary>
    ''' Returns fixed asset category accounts ordered by name.  Query include those that are active and does 
    ''' not include sublevels. 
    ''' </summary>
    ''' <returns>Account table containing the fixed asset accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFixedAssetAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atFixedAsset)
    End Function

    ''' <summary>
    ''' Returns equity category accounts ordered by name.  Query include those that are active and does 
    ''' include sublevels.
    ''' </summary>
    ''' <returns>Account table containing the equity accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetEquityAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atEquity)
    End Function

    ''' <summary>
    ''' Returns cost of goods sold category accounts ordered by name.
    ''' </summary>
    ''' <returns>Account table containing the cost of goods sold accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetCGSAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atCostOfGoodsSold)
    End Function

    ''' <summary>
    ''' Returns current asset category accounts ordered by name.  Queries include those that are active
    ''' and does not include sublevels. 
    ''' </summary>
    ''' <returns>Account table containing the current asset accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetCurrentAssetAccts() As AccountsDataTable
        ' Current assets are queried with the "other current asset" type.
        Return GetAccts(ENAccountType.atOtherCurrentAsset)
    End Function

    ''' <summary>
    ''' Returns all bank transactions for a given bank accounts.  Bank transactions currently
    ''' include checks and deposits (may add more in the future).  The routine will check the into 
    ''' memo, payee, and amount fields for desired copy.  If the are more than 20 splits, then the 
    ''' the cost of the transaction memo will become the into split transaction amount and the cost 
    ''' of transaction account will become the into split account.  All bank transactions are returned 
    ''' as deposits (the amount returned will be positive).  If the expense function is true, the it
    ''' will return the expenses and return cost of goods sold.  Otherwise, it will return income transactions
    ''' and cost of sale.
    ''' 
    ''' The method does not return payments of multiple bills.  This is because we are getting the income/expense 
    ''' accounts from the split items (and not the parent transactions).  Since a bill has no split items
    ''' when it is paid, then they are not returned with this method. 
    ''' </summary>
    ''' <param name="iAcctName">Name of the account to return, note this is the account bank.</param>
    ''' <param name="iStartDate">Start date of the filter to return bank transactions.</param>
    ''' <param name="iEndDate">End date of the filter to return bank transactions.</param>
    ''' <returns>Data table of bank transactions</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetBankTrans(ByVal iAcctName As String, ByVal iStartDate As Date, _
            ByVal iEndDate As Date) As VelvoTix.CommonClasses.CommonTables.BankTransactionsDataTable
        Dim iBankTransDT As New BankTransactionsDataTable


        ' QBVersion must be set before this call. Only an exact, case-sensitive match on the
        ' online product name uses the check query; any other value uses the general detail
        ' report.
        If QBVersion.Equals("QuickBooks Online Edition") Then
            GetChecks(iBankTransDT, iAcctName, iStartDate, iEndDate)
        Else
            DoGeneralDetailReportQueryRq(iBankTransDT, iAcctName, iStartDate, iEndDate)
        End If

        Return iBankTransDT

    End Function

    ''' <summary>
    ''' Always goes through GetChecks, whatever QBVersion holds.
    ''' </summary>
    Public Overrides Function GetMulitCurrencyBankTrans(ByVal iAcctName As String, ByVal iStartDate As Date, _
        ByVal iEndDate As Date) As VelvoTix.CommonClasses.CommonTables.BankTransactionsDataTable
        Dim iBankTransDT As New BankTransactionsDataTable

        GetChecks(iBankTransDT, iAcctName, iStartDate, iEndDate)

        Return iBankTransDT

    End Function


    ''' <summary>
    ''' Returns active employees only. ListID comes first in the row, the name fills both name
    ''' arguments, and 0 goes where the other lists pass Sublevel.
    ''' </summary>
    Public Overrides Function GetEmployees() As EmployeesDataTable
        log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Try
            Dim otDT As New EmployeesDataTable

            Dim acctNumber As String
            Dim IDX As Integer
            If QBSessionMgr Is Nothing Then
                Throw New System.Exception("Connection to QB required for QB Bank Expense/Income account retrieval")
            End If
            Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            Dim EmployeeQueryRq As IEmployeeQuery = requestMsgSet.AppendEmployeeQueryRq()

            EmployeeQueryRq.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)
            ''To include Name, AccountNumber (ListID, Name, AccountNumber is not listed in QBXML 2, but listed in QBXML 3 and beyond
            If (QBXMLVersion >= "4" And Not IsQBOE()) Then
                EmployeeQueryRq.IncludeRetElementList.Add("Name")
                EmployeeQueryRq.IncludeRetElementList.Add("ListID")
                EmployeeQueryRq.IncludeRetElementList.Add("AccountNumber")

            End If
            log.Debug(requestMsgSet.ToXMLString)
            Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)
            If responseMsgSet.ResponseList Is Nothing Then
                Return Nothing
            End If
            log.Debug(responseMsgSet.ToXMLString)
            Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)

            Dim employeeRetList As IEmployeeRetList = response.Detail
            Dim employeeRet As IEmployeeRet
            If Not employeeRetList Is Nothing Then
                For IDX = 0 To employeeRetList.Count - 1
                    employeeRet = employeeRetList.GetAt(IDX)
                    If employeeRet.AccountNumber Is Nothing Then
                        acctNumber = ""
                    Else
                        acctNumber = employeeRet.AccountNumber.GetValue
                    End If
                    ' A row that fails here is logged without the exception detail and skipped;
                    ' the rest are still read.
                    Try
                        otDT.AddEmployeesRow(employeeRet.ListID.GetValue, _
                            employeeRet.Name.GetValue, _
                            employeeRet.Name.GetValue, _
                            AcctSoftBaseClass.CreateDisplayName(employeeRet.Name.GetValue, 0, _
                            "Employee"), acctNumber, 0)
                    Catch ex As System.Exception
                        log.Error("QB Provider: Error parsing Employee row")

                    End Try
                Next
            End If

            log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return otDT
        Catch ex As System.Exception
            log.Error("Error getting other names.", ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns A/R category accounts ordered by name.  Query includes those that are active and does include sublevels.
    ''' </summary>
    ''' <returns>Account table containing A/R accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetARAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atAccountsReceivable)
    End Function

    ''' <summary>
    ''' Returns A/P category accounts ordered by name.  Queries include those that are active and does not include 
    ''' sublevels. 
    ''' </summary>
    ''' <returns>Account table containing the A/P accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetAPAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atAccountsPayable)
    End Function

    ''' <summary>
    ''' Returns credit card category accounts ordered by name.  Query includes only those that are active and does 
    ''' not include sublevels. 
    ''' </summary>
    ''' <returns>Account table containing the credit card accounts.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetCreditCardAccts() As AccountsDataTable
        Return GetAccts(ENAccountType.atCreditCard)
    End Function

    ''' <summary>
    ''' Gets the company registration information.  (Name, phone number, email, address).
    ''' </summary>
    ''' <param name="iBusinessRegInfo"></param>
    ''' <param name="iAddress"></param>
    ''' <remarks></remarks>
    Public Overrides Sub GetCompanyInfo(ByRef iBusinessRegInfo As VelvoTix.CommonClasses.CommonStructs.BusinessRegInfo, _
    ByRef iAddress As VelvoTix.CommonClasses.Address)
        If QBSessionMgr Is Nothing Then
            Throw New System.Exception("Connection to QB required for Company retrieval")
        End If


        If (Not QBSessionMgr Is Nothing) Then

            Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()


            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue


            Dim CompanyQueryRq As ICompanyQuery = requestMsgSet.AppendCompanyQueryRq


            Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)

            ' No response list leaves both ByRef arguments exactly as the caller passed them.
            If responseMsgSet.ResponseList Is Nothing Then
                Exit Sub
            End If

            Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)

            ' A non-zero status raises GeneralAcctSoftException with the status message. A zero
            ' status on a response of another type changes nothing.
            If response.StatusCode = 0 Then
                If response.Type.GetValue = ENResponseType.rtCompanyQueryRs Then
                    Dim companyRet As ICompanyRet = response.Detail
                    ' Only fields present in the record overwrite the caller's values; absent ones
                    ' keep what iBusinessRegInfo already held.
                    If Not companyRet.LegalCompanyName Is Nothing Then
                        iBusinessRegInfo.BusinessName = companyRet.LegalCompanyName.GetValue
                    End If
                    If Not companyRet.Email Is Nothing Then
                        iBusinessRegInfo.Email = companyRet.Email.GetValue
                    End If
                    If Not companyRet.Phone Is Nothing Then
                        iBusinessRegInfo.PhoneNbr = companyRet.Phone.GetValue
                    End If
                    Dim add1 As String = ""
                    Dim add2 As String = ""
                    Dim city As String = ""
                    Dim state As String = ""
                    Dim Zip As String = ""
                    ' Country is never read from the record, so the address always receives "" for
                    ' it.
                    Dim country As String = ""
                    If Not companyRet.LegalAddress Is Nothing Then
                        If Not companyRet.LegalAddress.Addr1 Is Nothing Then
                            add1 = companyRet.LegalAddress.Addr1.GetValue
                        End If
                        If Not companyRet.LegalAddress.Addr2 Is Nothing Then
                            add2 = companyRet.LegalAddress.Addr2.GetValue
                        End If
                        If Not companyRet.LegalAddress.City Is Nothing Then
                            city = companyRet.LegalAddress.City.GetValue
                        End If
                        ' Outside "US", state stays "" even when the record holds one.
                        If QBCountryCode.Equals("US") Then
                            If Not companyRet.LegalAddress.State Is Nothing Then
                                state = companyRet.LegalAddress.State.GetValue
                            End If
                        End If
                        If Not companyRet.LegalAddress.PostalCode Is Nothing Then
                            Zip = companyRet.LegalAddress.PostalCode.GetValue
                        End If
                    End If
                    ' Runs whenever the record is a company response, so any part missing from the
                    ' legal address replaces the caller's value with "".
                    iAddress.SetFullAddress(add1, add2, city, state, Zip, country)
                End If

            Else

                Throw New GeneralAcctSoftException(response.StatusMessage)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns all accounts (including subaccounts) of every type.
    ''' </summary>
    ''' <returns>Returns a data table containing the accounts.
    ''' 
    ''' </returns>
    ''' <remarks></remarks>
    Public Function GetAccts() As AccountsDataTable
        log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Try
            Dim prefix As String = "                    "
            Dim retAcctDT As New AccountsDataTable
            Dim acctName As String
            Dim acctNumber As String
            Dim IDX As Integer
            Dim accountQuery As IAccountQuery
            Dim acctXML As String
            Dim accountRetList As IAccountRetList

            If QBSessionMgr Is Nothing Then
                Throw New System.Exception("Connection to QB required for QB Bank Expense/Income account retrieval")
            End If
            Dim requestMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            accountQuery = requestMsgSet.AppendAccountQueryRq()

            ' Every field read below is listed here; FullName, Name, Sublevel and AccountType are
            ' read without a Nothing check.
            If (QBXMLVersion >= "4" And Not IsQBOE()) Then
                accountQuery.IncludeRetElementList.Add("FullName")
                accountQuery.IncludeRetElementList.Add("ListID")
                accountQuery.IncludeRetElementList.Add("Name")
                accountQuery.IncludeRetElementList.Add("AccountNumber")
                accountQuery.IncludeRetElementList.Add("Sublevel")
                accountQuery.IncludeRetElementList.Add("AccountType")
            End If

            ''No filters

            acctXML = requestMsgSet.ToXMLString

            Dim responseMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)

            If responseMsgSet.ResponseList Is Nothing Then
                Return Nothing
            End If

            Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)
            accountRetList = response.Detail
            Dim accountRet As IAccountRet
            If Not accountRetList Is Nothing Then
                For IDX = 0 To accountRetList.Count - 1
                    accountRet = accountRetList.GetAt(IDX)
                    If accountRet.AccountNumber Is Nothing Then
                        acctNumber = ""
                    Else
                        ' Account numbers are trimmed here, unlike in the other lists.
                        acctNumber = accountRet.AccountNumber.GetValue.Trim
                    End If
                    ' With UseAcctNumber set, the account number is passed to CreateDisplayName as
                    ' well.
                    If AcctSoftBaseClass.UseAcctNumber Then
                        acctName = AcctSoftBaseClass.CreateDisplayName(accountRet.Name.GetValue(), accountRet.Sublevel.GetValue, _
                                                            accountRet.AccountType.GetAsString(), _
                                                            acctNumber)
                    Else
                        acctName = AcctSoftBaseClass.CreateDisplayName(accountRet.Name.GetValue(), accountRet.Sublevel.GetValue, _
                                                        accountRet.AccountType.GetAsString())

                    End If


                    retAcctDT.AddAccountsRow(acctNumber, accountRet.Name.GetValue(), accountRet.FullName.GetValue(), _
                        accountRet.AccountType.GetAsString(), acctName, accountRet.Sublevel.GetValue)
                Next
            End If

            log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return retAcctDT
        Catch ex As System.Exception
            log.Error("Error getting accounts.", ex)
            Throw ex
        End Try

    End Function

End Class
#End Region
