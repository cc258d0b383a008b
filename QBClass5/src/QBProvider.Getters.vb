' Reads customers, employees, accounts, company details, undeposited payments and check
' transactions from QB through the QBFC5 session, copies them into the shared CommonTables data
' tables, and includes one write that changes a transaction's cleared status. Most methods follow
' the same path: require QBSessionMgr, take a message set from GetLatestMsgSetRequest, set
' roeStop, append a single query, send it with DoRequests, then read only the first response and
' turn its Detail list into rows. The many account-type getters are thin wrappers over the typed
' GetAccts overload. QBXMLVersion decides whether a query asks for a trimmed field list, and
' failures are logged and rethrown.
Imports AcctingBaseClass
Imports AcctingBaseClass.AcctSoftCommon
Imports VelvoTix.CommonClasses
Imports Interop
Imports Interop.QBFC5
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Imports log4net
Imports System.Reflection

Partial Public Class QBProvider
  Inherits AcctSoftBaseClass

#Region "Getters"
  ''' <summary>
  ''' Get all actives customers as either customers or jobs
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function GetCustomers(ByVal minimalresults As Boolean) As CommonTables.CustomersDataTable
    ' Builds one customer query for active customers modified between 1/1/1980 and now, sends it,
    ' and maps each returned top-level entry into a CustomersRow. A missing ResponseList yields
    ' Nothing rather than an empty table.
    log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
    Try
      Dim customerTable As New CommonTables.CustomersDataTable
      Dim customerRow As CommonTables.CustomersRow
      Dim resp As QBFC5.IResponse
      Dim QBMsgSetRq As QBFC5.IMsgSetRequest
      Dim QBMsgSetResp As QBFC5.IMsgSetResponse

      ' Without a session there is nothing for DoRequests to run on, so the method fails before
      ' any request is built.
      If QBSessionMgr Is Nothing Then
        Throw New System.Exception("Connection to QB required for QB payee retrieval")
      End If

      QBMsgSetRq = Me.GetLatestMsgSetRequest()
      ' roeStop makes QB stop at the first failing request in the message set instead of going on
      ' with later ones.
      QBMsgSetRq.Attributes.OnError = QBFC5.ENRqOnError.roeStop


      'Put in frimwork for simultaneous multiple responses
      Dim QBCustomerQuery As QBFC5.ICustomerQuery

      QBCustomerQuery = QBMsgSetRq.AppendCustomerQueryRq

      QBCustomerQuery.ORCustomerListQuery.CustomerListFilter.ActiveStatus.SetValue( _
          QBFC5.ENActiveStatus.asActiveOnly)

      ' The modified-date window from 1/1/1980 up to the current time acts as a catch-all range,
      ' so in practice only the active-status filter narrows the results.
      QBCustomerQuery.ORCustomerListQuery.CustomerListFilter.FromModifiedDate.SetValue( _
          #1/1/1980#, False)

      QBCustomerQuery.ORCustomerListQuery.CustomerListFilter.ToModifiedDate.SetValue(Now(), False)

      'This additional info in reponse is supported with V4 on up
      If QBXMLVersion >= "4" And minimalresults Then
        QBCustomerQuery.IncludeRetElementList.Add("Name")
        QBCustomerQuery.IncludeRetElementList.Add("AccountNumber")
        QBCustomerQuery.IncludeRetElementList.Add("FullName")
        QBCustomerQuery.IncludeRetElementList.Add("Sublevel")
      End If

      ' Owner ID "0" asks QB to include data extension entries in each CustomerRet, which feeds
      ' the DataExtRetList loop further down.
      QBCustomerQuery.OwnerIDList.Add("0")

      log.Debug(QBMsgSetRq.ToXMLString())
      QBMsgSetResp = Me.QBSessionMgr.DoRequests(QBMsgSetRq)

      If QBMsgSetResp.ResponseList Is Nothing Then
        Return Nothing
      End If
      log.Debug(QBMsgSetResp.ToXMLString())

      resp = QBMsgSetResp.ResponseList.GetAt(0)

      Dim customerRetList As QBFC5.ICustomerRetList

      ' Only one request was appended, so the first response holds the customer query result. When
      ' Detail is absent because nothing matched, the cast gives Nothing and an empty table is
      ' returned.
      resp = QBMsgSetResp.ResponseList.GetAt(0)
      customerRetList = CType(resp.Detail, QBFC5.ICustomerRetList)

      If Not customerRetList Is Nothing Then

        Dim name As QBFC5.ICustomerRet
        Dim account As String
        For i As Integer = 0 To customerRetList.Count - 1
          name = customerRetList.GetAt(i)

          ' Only Sublevel 0 entries are kept. Entries nested under another customer have Sublevel
          ' 1 or more and are skipped, so the table holds top-level customers only.
          If customerRetList.GetAt(i).Sublevel.GetValue = 0 Then
            ' AccountNumber is optional in the response, so a missing one is stored as an empty
            ' string.
            If name.AccountNumber Is Nothing Then
              account = ""
            Else
              account = name.AccountNumber.GetValue
            End If
            customerRow = customerTable.NewCustomersRow()
            customerRow.Name = name.Name.GetValue
            customerRow.FullName = name.FullName.GetValue
            ' CreateDisplayName gets the short Name, its Sublevel and the fixed "Customer" label.
            ' Because of the filter above, the level passed here is always 0.
            customerRow.DisplayName = CreateDisplayName(name.Name.GetValue, name.Sublevel.GetValue, "Customer")
            customerRow.SubLevel = name.Sublevel.GetValue
            customerRow.AccountNumber = account
            ' Each address part is copied only when present, so missing parts leave that column
            ' unset instead of causing a null reference.
            If Not name.BillAddress Is Nothing Then
              If Not name.BillAddress.Addr1 Is Nothing Then
                customerRow.BillAddr1 = name.BillAddress.Addr1.GetValue
              End If
              If Not name.BillAddress.Addr2 Is Nothing Then
                customerRow.BillAddr2 = name.BillAddress.Addr2.GetValue
              End If
              If Not name.BillAddress.City Is Nothing Then
                customerRow.BillCity = name.BillAddress.City.GetValue
              End If
              If Not name.BillAddress.PostalCode Is Nothing Then
                customerRow.BillPostalCode = name.BillAddress.PostalCode.GetValue
              End If
            End If
            ' Balance is converted to Decimal, while TotalBalance is stored as text through CStr,
            ' so the two columns hold the same kind of figure in different types.
            If Not name.Balance Is Nothing Then
              customerRow.Balance = New Decimal(name.Balance.GetValue)
            End If
            If Not name.TotalBalance Is Nothing Then
              customerRow.TotalBalance = CStr(name.TotalBalance.GetValue)
            End If

            ' Data extensions are serialized as a small XML fragment. The name becomes the element
            ' name through XmlConvert.EncodeLocalName, and the value is escaped with
            ' SecurityElement.Escape. For example, a field "Ship Date" with value A&B yields
            ' <Ship_x0020_Date>A&amp;B</Ship_x0020_Date> inside <DataExtensions>. Entries without
            ' a value are left out, but the wrapper element is written whenever the list exists.
            If Not name.DataExtRetList Is Nothing Then
              Dim dataExt As QBFC5.IDataExtRet
              customerRow.DataExtensions += "<DataExtensions>" & vbCrLf
              For j As Integer = 0 To name.DataExtRetList.Count - 1
                dataExt = name.DataExtRetList.GetAt(j)
                If Not dataExt.DataExtValue Is Nothing Then
                  customerRow.DataExtensions += "<" & System.Xml.XmlConvert.EncodeLocalName(dataExt.DataExtName.GetValue) & _
                   ">" & System.Security.SecurityElement.Escape(dataExt.DataExtValue.GetValue.ToString) & "</" & _
                   System.Xml.XmlConvert.EncodeLocalName(dataExt.DataExtName.GetValue) & ">" & vbCrLf
                End If
              Next
              customerRow.DataExtensions += "</DataExtensions>" & vbCrLf
            End If
            customerTable.AddCustomersRow(customerRow)
          End If
        Next
      End If
      log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
      Return customerTable
    Catch exception As System.Exception
      log.Error("Error getting other names.", exception)
      Throw exception
    End Try
  End Function

  ''' <summary>
  ''' Each account-type getter in this group passes one QBFC5 account type to GetAccts(iAcctType)
  ''' and returns that method's table unchanged.
  ''' </summary>
  Public Overrides Function GetExpAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atExpense)
  End Function

  Public Overrides Function GetOtherExpAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atOtherExpense)
  End Function

  Public Overrides Function GetIncAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atIncome)
  End Function

  Public Overrides Function GetOtherIncAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atOtherIncome)
  End Function

  Public Overrides Function GetOtherCurrentLiabAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atOtherCurrentLiability)
  End Function

  Public Overrides Function GetOtherCurrentAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atOtherCurrentLiability)
  End Function

  Public Overrides Function GetOtherAssetsAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atOtherAsset)
  End Function

  Public Overrides Function GetNonPostingAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atNonPosting)
  End Function

  Public Overrides Function GetLongLiabAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atLongTermLiability)
  End Function

  Public Overrides Function GetFixedAssetAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atFixedAsset)
  End Function

  Public Overrides Function GetEquityAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atEquity)
  End Function

  Public Overrides Function GetCGSAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atCostOfGoodsSold)
  End Function

  Public Overrides Function GetCurrentAssetAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atOtherCurrentAsset)
  End Function

  ''' <summary>
  ''' When QBVersion is exactly "QuickBooks Online Edition" (case-sensitive Equals), transactions
  ''' come from a check query through GetChecks. Every other version goes through
  ''' DoGeneralDetailReportQueryRq. Both fill the same table, which is returned even if nothing was
  ''' added.
  ''' </summary>
  Public Overrides Function GetBankTrans(ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date) As CommonTables.BankTransactionsDataTable
    Dim bankTranList As New CommonTables.BankTransactionsDataTable

    If QBVersion.Equals("QuickBooks Online Edition") Then
      Me.GetChecks(bankTranList, iAcctName, iStartDate, iEndDate)
    Else
      Me.DoGeneralDetailReportQueryRq(bankTranList, iAcctName, iStartDate, iEndDate)
    End If

    Return bankTranList
  End Function

  Public Overrides Function GetEmployees() As CommonTables.EmployeesDataTable
    ' Fetches active employees and adds one row per employee with these values: the ListID, the
    ' name in both name columns, a display name built with level 0 and the "Employee" label, the
    ' account number or an empty string, and 0 in the last column.
    log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
    Try
      Dim empTable As New CommonTables.EmployeesDataTable

      Dim employeeResponse As QBFC5.IResponse
      Dim empRetList As QBFC5.IEmployeeRetList

      If QBSessionMgr Is Nothing Then
        Throw New System.Exception("Connection to QB required for QB Bank Expense/Income account retrieval")
      End If

      Dim QBMsgSetRq As QBFC5.IMsgSetRequest = Me.GetLatestMsgSetRequest()
      QBMsgSetRq.Attributes.OnError = QBFC5.ENRqOnError.roeStop

      'Put in frimwork for simultaneous multiple responses
      Dim QBEmployeeQuery As QBFC5.IEmployeeQuery = QBMsgSetRq.AppendEmployeeQueryRq

      ' Only active status is filtered here; no modified-date range is applied, unlike the
      ' customer query.
      QBEmployeeQuery.ORListQuery.ListFilter.ActiveStatus.SetValue(QBFC5.ENActiveStatus.asActiveOnly)

      ' On QBXML 4 and later only Name, ListID and AccountNumber are requested, which are exactly
      ' the fields the row loop below reads.
      If QBXMLVersion >= "4" Then
        QBEmployeeQuery.IncludeRetElementList.Add("Name")
        QBEmployeeQuery.IncludeRetElementList.Add("ListID")
        QBEmployeeQuery.IncludeRetElementList.Add("AccountNumber")
      End If

      Dim QBMsgSetResp As QBFC5.IMsgSetResponse
      log.Debug(QBMsgSetRq.ToXMLString())
      QBMsgSetResp = Me.QBSessionMgr.DoRequests(QBMsgSetRq)

      If QBMsgSetResp.ResponseList Is Nothing Then
        Return Nothing
      End If
      log.Debug(QBMsgSetResp.ToXMLString())

      employeeResponse = QBMsgSetResp.ResponseList.GetAt(0)
      empRetList = CType(employeeResponse.Detail, QBFC5.IEmployeeRetList)

      If Not empRetList Is Nothing Then

        Dim empRet As QBFC5.IEmployeeRet
        Dim account As String
        For i As Integer = 0 To empRetList.Count - 1
          empRet = empRetList.GetAt(i)

          If empRet.AccountNumber Is Nothing Then
            account = ""
          Else
            account = empRet.AccountNumber.GetValue
          End If
          empTable.AddEmployeesRow(empRet.ListID.GetValue, empRet.Name.GetValue, empRet.Name.GetValue, CreateDisplayName(empRet.Name.GetValue, 0, "Employee"), account, 0)

        Next
      End If
      log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
      Return empTable
    Catch exception As System.Exception
      log.Error("Error getting other names.", exception)
      Throw exception
    End Try
  End Function

  Public Overrides Function GetARAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atAccountsReceivable)
  End Function

  Public Overrides Function GetAPAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atAccountsPayable)
  End Function

  Public Overrides Function GetCreditCardAccts() As CommonTables.AccountsDataTable
    Return Me.GetAccts(QBFC5.ENAccountType.atCreditCard)
  End Function

  ''' <summary>
  ''' Fills the caller's BusinessRegInfo and Address through ByRef parameters instead of returning a
  ''' value. Fields missing from the company record leave the existing BusinessRegInfo values
  ''' untouched. With no ResponseList, the method returns without changing either argument.
  ''' </summary>
  Public Overrides Sub GetCompanyInfo(ByRef iBusinessRegInfo As CommonStructs.BusinessRegInfo, ByRef iAddress As Address)
    Dim payResponse As QBFC5.IResponse


    If QBSessionMgr Is Nothing Then
      Throw New System.Exception("Connection to QB required for Company retrieval")
    End If

    If Not QBSessionMgr Is Nothing Then
      Dim QBMsgSetRq As QBFC5.IMsgSetRequest = Me.GetLatestMsgSetRequest()
      QBMsgSetRq.Attributes.OnError = QBFC5.ENRqOnError.roeStop

      'Put in frimwork for simultaneous multiple responses
      Dim QBComapyQuery As ICompanyQuery = QBMsgSetRq.AppendCompanyQueryRq

      Dim QBMsgSetResp As QBFC5.IMsgSetResponse

      QBMsgSetResp = Me.QBSessionMgr.DoRequests(QBMsgSetRq)

      If QBMsgSetResp.ResponseList Is Nothing Then
        Return
      End If

      payResponse = QBMsgSetResp.ResponseList.GetAt(0)

      ' A nonzero status code from the company query becomes a GeneralAcctSoftException carrying
      ' QB's status message.
      If payResponse.StatusCode <> 0 Then
        Throw New AcctSoftCommon.GeneralAcctSoftException(payResponse.StatusMessage)
      Else
        Dim company As ICompanyRet
        ' Only a company query response is handled; any other response type leaves both arguments
        ' unchanged.
        Select Case payResponse.Type.GetValue
          Case ENResponseType.rtCompanyQueryRs
            company = CType(payResponse.Detail, ICompanyRet)
            If Not company.LegalCompanyName Is Nothing Then
              iBusinessRegInfo.BusinessName = company.LegalCompanyName.GetValue
            End If
            If Not company.Email Is Nothing Then
              iBusinessRegInfo.Email = company.Email.GetValue
            End If
            If Not company.Phone Is Nothing Then
              iBusinessRegInfo.PhoneNbr = company.Phone.GetValue
            End If

            ' Address parts default to empty strings, so SetFullAddress always receives six
            ' non-null values. The country is never read from the response and stays empty.
            Dim addr1 As String = ""
            Dim addr2 As String = ""
            Dim city As String = ""
            Dim state As String = ""
            Dim postalcode As String = ""
            Dim country As String = ""

            If Not company.LegalAddress Is Nothing Then
              If Not company.LegalAddress.Addr1 Is Nothing Then
                addr1 = company.LegalAddress.Addr1.GetValue
              End If
              If Not company.LegalAddress.Addr2 Is Nothing Then
                addr2 = company.LegalAddress.Addr2.GetValue
              End If
              If Not company.LegalAddress.City Is Nothing Then
                city = company.LegalAddress.City.GetValue
              End If
              ' State is read only when QBCountryCode is exactly "US"; for other countries it
              ' stays empty even if the company record has one.
              If QBCountryCode.Equals("US") Then
                If Not company.LegalAddress.State Is Nothing Then
                  state = company.LegalAddress.State.GetValue
                End If
              End If
              If Not company.LegalAddress.PostalCode Is Nothing Then
                postalcode = company.LegalAddress.PostalCode.GetValue
              End If
            End If

            iAddress.SetFullAddress(addr1, addr2, city, state, postalcode, country)

        End Select
      End If
    End If

  End Sub

#Region "Helper Methods"
  ''' <summary>
  ''' Returns accounts of every type, with the same row columns and display-name rule as the typed
  ''' overload. GetAllAccounts uses this overload.
  ''' </summary>
  Public Function GetAccts() As CommonTables.AccountsDataTable
    log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
    Try
      Dim iAcctName As String = "                    "

      Dim acctTable As New CommonTables.AccountsDataTable

      Dim acctOuterRetList As QBFC5.IAccountRetList
      Dim acctResponse As QBFC5.IResponse

      If QBSessionMgr Is Nothing Then
        Throw New System.Exception("Connection to QB required for QB Bank Expense/Income account retrieval")
      End If

      Dim QBMsgSetRq As QBFC5.IMsgSetRequest = Me.GetLatestMsgSetRequest()
      QBMsgSetRq.Attributes.OnError = QBFC5.ENRqOnError.roeStop

      'Put in frimwork for simultaneous multiple responses
      Dim QBAcctQuery As QBFC5.IAccountQuery = QBMsgSetRq.AppendAccountQueryRq
      ' On QBXML 4 and later the reply is trimmed to these fields; the row loop reads
      ' AccountNumber, Name, FullName, AccountType and Sublevel from them.
      If QBXMLVersion >= "4" Then
        QBAcctQuery.IncludeRetElementList.Add("FullName")
        QBAcctQuery.IncludeRetElementList.Add("ListID")
        QBAcctQuery.IncludeRetElementList.Add("Name")
        QBAcctQuery.IncludeRetElementList.Add("AccountNumber")
        QBAcctQuery.IncludeRetElementList.Add("Sublevel")
        QBAcctQuery.IncludeRetElementList.Add("AccountType")
      End If
      Dim requestXML As String = QBMsgSetRq.ToXMLString()

      Dim QBMsgSetResp As QBFC5.IMsgSetResponse = Me.QBSessionMgr.DoRequests(QBMsgSetRq)

      If QBMsgSetResp.ResponseList Is Nothing Then
        Return Nothing
      End If

      acctResponse = QBMsgSetResp.ResponseList.GetAt(0)
      acctOuterRetList = CType(acctResponse.Detail, QBFC5.IAccountRetList)

      If Not acctOuterRetList Is Nothing Then

        Dim acctRet As QBFC5.IAccountRet
        Dim account As String
        Dim displayName As String

        For i As Integer = 0 To acctOuterRetList.Count - 1
          acctRet = acctOuterRetList.GetAt(i)

          If acctRet.AccountNumber Is Nothing Then
            account = ""
          Else
            account = acctRet.AccountNumber.GetValue
          End If
          ' Unlike customers and employees, which use fixed labels, accounts pass their own
          ' AccountType text as the label to CreateDisplayName, together with their real Sublevel.
          displayName = CreateDisplayName(acctRet.Name.GetValue, acctRet.Sublevel.GetValue, acctRet.AccountType.GetAsString)

          acctTable.AddAccountsRow(account, acctRet.Name.GetValue, acctRet.FullName.GetValue, acctRet.AccountType.GetAsString, displayName, acctRet.Sublevel.GetValue)
        Next
      End If
      log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
      Return acctTable
    Catch exception As System.Exception
      log.Error("Error getting accounts.", exception)
      Throw exception
    End Try
  End Function

  ''' <summary>
  ''' Same flow as the untyped overload, but the AccountListFilter is limited to the single given
  ''' type, so the table holds only accounts QB reports under that type.
  ''' </summary>
  Public Function GetAccts(ByVal iAcctType As QBFC5.ENAccountType) As CommonTables.AccountsDataTable
    log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
    Try
      Dim acctTable As New CommonTables.AccountsDataTable

      Dim acctResponse As QBFC5.IResponse
      Dim acctRetList As QBFC5.IAccountRetList

      If QBSessionMgr Is Nothing Then
        Throw New System.Exception("Connection to QB required for QB Bank Expense/Income account retrieval")
      End If

      Dim QBMsgSetRq As QBFC5.IMsgSetRequest = Me.GetLatestMsgSetRequest()
      QBMsgSetRq.Attributes.OnError = QBFC5.ENRqOnError.roeStop

      'Put in frimwork for simultaneous multiple responses
      Dim QBAcctQuery As QBFC5.IAccountQuery = QBMsgSetRq.AppendAccountQueryRq

      QBAcctQuery.ORAccountListQuery.AccountListFilter.AccountTypeList.Add(iAcctType)

      If QBXMLVersion >= "4" Then
        QBAcctQuery.IncludeRetElementList.Add("Name")
        QBAcctQuery.IncludeRetElementList.Add("AccountNumber")
        QBAcctQuery.IncludeRetElementList.Add("AccountType")
        QBAcctQuery.IncludeRetElementList.Add("FullName")
        QBAcctQuery.IncludeRetElementList.Add("Sublevel")
      End If

      Dim QBMsgSetResp As QBFC5.IMsgSetResponse
      log.Debug(QBMsgSetRq.ToXMLString())
      QBMsgSetResp = Me.QBSessionMgr.DoRequests(QBMsgSetRq)

      If QBMsgSetResp.ResponseList Is Nothing Then
        Return Nothing
      End If
      log.Debug(QBMsgSetResp.ToXMLString())
      acctResponse = QBMsgSetResp.ResponseList.GetAt(0)
      acctRetList = CType(acctResponse.Detail, QBFC5.IAccountRetList)

      If Not acctRetList Is Nothing Then

        Dim ret As QBFC5.IAccountRet
        Dim account As String
        For i As Integer = 0 To acctRetList.Count - 1
          ret = acctRetList.GetAt(i)
          If ret.AccountNumber Is Nothing Then
            account = ""
          Else
            account = ret.AccountNumber.GetValue
          End If
          acctTable.AddAccountsRow(account, ret.Name.GetValue, ret.FullName.GetValue, ret.AccountType.GetAsString, CreateDisplayName(ret.Name.GetValue, ret.Sublevel.GetValue, ret.AccountType.GetAsString), ret.Sublevel.GetValue)
        Next
      End If
      log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
      Return acctTable
    Catch exception As System.Exception
      log.Error("Error get account for accounttype: ", exception)
      Throw exception
    End Try
  End Function

#End Region
#End Region

  Public Overrides Function GetAllAccounts() As CommonTables.AccountsDataTable
    Return Me.GetAccts()
  End Function

  ''' <summary>
  ''' Reads payments received but not yet deposited and turns each one into a BankTransactionsRow.
  ''' Unlike most getters here, it returns Nothing both when there is no ResponseList and when the
  ''' response has no payment list, so callers must check for Nothing as well as for an empty table.
  ''' </summary>
  Public Overrides Function GetPaymentsToDeposit() As CommonTables.BankTransactionsDataTable
    log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
    Try
      Dim payResponse As QBFC5.IResponse
      Dim custPayRetList As QBFC5.IReceivePaymentToDepositRetList

      Dim payItem As CommonStructs.PaymentItem
      Dim results As CommonTables.BankTransactionsDataTable
      Dim custPayQuery As QBFC5.IReceivePaymentToDepositQuery

      Dim QBMsgSetResp As QBFC5.IMsgSetResponse

      results = New CommonTables.BankTransactionsDataTable

      If QBSessionMgr Is Nothing Then
        Throw New System.Exception("Connection to QB required for QB Bill Retrieval")
      End If

      Dim QBMsgSetRq As QBFC5.IMsgSetRequest = Me.GetLatestMsgSetRequest()
      QBMsgSetRq.Attributes.OnError = QBFC5.ENRqOnError.roeStop

      'Put in frimwork for simultaneous multiple responses
      custPayQuery = QBMsgSetRq.AppendReceivePaymentToDepositQueryRq
      log.Debug(QBMsgSetRq.ToXMLString())
      QBMsgSetResp = Me.QBSessionMgr.DoRequests(QBMsgSetRq)

      If QBMsgSetResp.ResponseList Is Nothing Then
        Return Nothing
      End If
      log.Debug(QBMsgSetResp.ToXMLString())
      payResponse = QBMsgSetResp.ResponseList.GetAt(0)
      custPayRetList = CType(payResponse.Detail, QBFC5.IReceivePaymentToDepositRetList)
      payItem = New CommonStructs.PaymentItem
      If custPayRetList Is Nothing Then
        Return Nothing
      Else
        Dim amt As Decimal
        Dim customer As String
        Dim tranID As String
        Dim tranDateStr As String
        Dim tranType As String = ""
        Dim refNumber As String
        'Pulldown to QB txn types before writing out into the row
        For i As Integer = 0 To custPayRetList.Count - 1

          ' Customer full name, amount, TxnID and TxnDate are read without Nothing checks, so each
          ' entry must carry them; only RefNumber and TxnType are treated as optional.
          With custPayRetList.GetAt(i)
            customer = .CustomerRef.FullName.GetValue
            amt = New Decimal(.Amount.GetValue)
            tranID = .TxnID.GetValue
            tranDateStr = CStr(.TxnDate.GetValue)
            If Not .RefNumber Is Nothing Then
              refNumber = .RefNumber.GetValue
            Else
              refNumber = ""
            End If
            If Not .TxnType Is Nothing Then
              ' Transaction types map to short codes: a sales receipt becomes "RCPT" and a
              ' received payment "PMT". Any other type falls back to the enum value's ToString
              ' text.
              Select Case .TxnType.GetValue
                Case QBFC5.ENTxnType.ttSalesReceipt
                  tranType = "RCPT"
                Case QBFC5.ENTxnType.ttReceivePayment
                  tranType = "PMT"
                Case Else
                  tranType = .TxnType.GetValue.ToString()
              End Select

            End If

          End With
          ' The date goes through its string form and is parsed back with CDate. TxnID fills two
          ' columns, the remaining text columns are empty, and all four Boolean columns are False.
          results.AddBankTransactionsRow(CDate(tranDateStr), tranType, amt, tranID, customer, refNumber, "", False, "", "", "", tranID, "", "", "", "", "", "", "", False, False, False, "")
        Next

      End If
      log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
      Return results
    Catch exception As System.Exception
      log.Error("Error get account for accounttype: ", exception)
      Throw exception
    End Try
  End Function

  Public Overrides Function SetClearStatus(ByVal iTranID As String, ByVal iClearStatus As AcctSoftCommon.ClearStatus) As Boolean
    ' Maps ClearStatus to QBFC5 values: Cleared to csCleared, Reconciled to csReconciled, and any
    ' other value to csNotCleared. BuildClearedStatusModRq then adds the modify request to the
    ' message set.
    log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
    Try
      Dim clearedStatus As QBFC5.ENClearedStatus

      If Not QBSessionMgr Is Nothing Then

        Dim QBMsgSetRq As QBFC5.IMsgSetRequest = Me.GetLatestMsgSetRequest()
        QBMsgSetRq.Attributes.OnError = QBFC5.ENRqOnError.roeStop

        Dim QBMsgSetResp As QBFC5.IMsgSetResponse
        Dim QBRespList As QBFC5.IResponseList

        If iClearStatus = AcctSoftCommon.ClearStatus.Cleared Then
          clearedStatus = QBFC5.ENClearedStatus.csCleared
        ElseIf iClearStatus = AcctSoftCommon.ClearStatus.Reconciled Then
          clearedStatus = QBFC5.ENClearedStatus.csReconciled
        Else
          clearedStatus = QBFC5.ENClearedStatus.csNotCleared
        End If

        'Put in frimwork for simultaneous multiple responses
        Me.BuildClearedStatusModRq(QBMsgSetRq, iTranID, clearedStatus)

        ' The result is True only when the first response reports status code 0. A missing
        ' response set or list, or any nonzero status, gives False instead of an exception.
        QBMsgSetResp = Me.QBSessionMgr.DoRequests(QBMsgSetRq)
        If QBMsgSetResp Is Nothing Then
          Return False
        End If

        QBRespList = QBMsgSetResp.ResponseList
        If QBRespList Is Nothing Then
          Return False
        End If

        log.Debug("Exit:" + MethodBase.GetCurrentMethod().Name)
        Select Case QBRespList.GetAt(0).StatusCode
          Case 0
            Return True
          Case Else
            Return False
        End Select
      Else
        ' With no session this throws ConnectionFailure rather than the plain Exception used by
        ' the getters.
        Throw New AcctSoftCommon.ConnectionFailure
      End If
    Catch exception As System.Exception
      log.Error("Error setting transaction clearing status. ", exception)
      Throw exception
    End Try

  End Function

  Public Overrides Function GetChecks(ByRef bankTranList As CommonTables.BankTransactionsDataTable, ByVal iAcctName As String, ByVal iStartDate As Date, ByVal iEndDate As Date) As CommonTables.BankTransactionsDataTable
    ' Appends the checks found by the check query for the given account and dates to the caller's
    ' table, and also returns that same table. Rows already in the table on entry are kept.
    log.Debug("Enter:" + MethodBase.GetCurrentMethod().Name)
    Try
      Dim bankRow As CommonTables.BankTransactionsRow
      Dim resp As QBFC5.IResponse
      Dim QBMsgSetRq As QBFC5.IMsgSetRequest
      Dim QBMsgSetResp As QBFC5.IMsgSetResponse
      Dim respType As Short
      Dim checkRetList As QBFC5.ICheckRetList

      log.Debug("GetChecks: " & bankTranList.Count.ToString())

      If Not Me.QBSessionMgr Is Nothing Then

        QBMsgSetRq = Me.GetLatestMsgSetRequest()
        QBMsgSetRq.Attributes.OnError = QBFC5.ENRqOnError.roeStop

        Me.BuildCheckQueryRq(QBMsgSetRq, iAcctName, iStartDate, iEndDate)

        QBMsgSetResp = Me.QBSessionMgr.DoRequests(QBMsgSetRq)
        log.Debug(QBMsgSetResp.ToXMLString())
        ' Only the first response is read. When its status is nonzero or it has no Detail, the
        ' table comes back holding just the rows it had on entry.
        resp = QBMsgSetResp.ResponseList.GetAt(0)

        'Make sure that the request was fulfilled
        If resp.StatusCode = 0 Then
          If Not resp.Detail Is Nothing Then

            respType = resp.Type.GetValue

            'Depending on what was requested for processing
            Select Case respType
              ' Only a check query response is processed; any other response type adds nothing.
              Case QBFC5.ENResponseType.rtCheckQueryRs
                checkRetList = CType(resp.Detail, QBFC5.ICheckRetList)

                For i As Integer = 0 To checkRetList.Count - 1
                  bankRow = bankTranList.NewBankTransactionsRow
                  ' ParseCheckRet fills a row that is not yet in the table, so rows matching
                  ' neither account name below are simply never added.
                  Me.ParseCheckRet(checkRetList.GetAt(i), bankRow)

                  'Filtering on bank account is not available in the check query, so keep only matching rows
                  If bankRow.BankAcct.Equals(iAcctName) Then
                    bankTranList.AddBankTransactionsRow(bankRow)
                  ElseIf bankRow.Account.Equals(iAcctName) Then
                    ' When the named account appears as the row's Account instead of its BankAcct,
                    ' the amount is negated, e.g. 250 becomes -250. Matching uses String.Equals,
                    ' so names must agree exactly, including case. A row matching both names is
                    ' added once, with its amount unchanged.
                    bankRow.Amount = bankRow.Amount * -1

                    bankTranList.AddBankTransactionsRow(bankRow)
                  End If
                Next
            End Select

          End If

        End If
        Return bankTranList
      Else
        Throw New System.Exception("Connection to QB required for retrieval of bank account transactions retrieval")
      End If
    Catch exception As System.Exception
      log.Error("Error setting transaction clearing status. ", exception)
      Throw exception
    End Try

  End Function

End Class
