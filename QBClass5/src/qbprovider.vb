' Connects the accounting base class to QuickBooks through the QBFC5 session manager and exposes
' bills, invoice import and the supported transaction types. A constructor settles version, year
' and country, then calls the matching ConnectToQB overload. The plain overload opens a connection
' and begins a session. The attended overload only opens the connection, so BeginSession must be
' called before any request. Each session start stores the qbXML version in QBXMLVersion, which
' GetLatestMsgSetRequest reads to build requests for GetBills and AddInvoice. QBConnected records
' whether a session is open, and DisconnectFromQB uses it to decide whether EndSession is needed
' before closing.
Imports AcctingBaseClass.AcctSoftCommon
Imports Interop
Imports Interop.QBFC5
Imports VelvoTix.CommonClasses.CommonTables
Imports VelvoTix.CommonClasses.CommonStructs

Partial Public Class QBProvider
    Inherits AcctingBaseClass.AcctSoftBaseClass
    Private QBSessionMgr As QBFC5.QBSessionManager
    ''' <summary>
    ''' True only after a session has begun. DisconnectFromQB reads it to decide whether EndSession
    ''' must run, and EndSession clears it only when the end succeeds.
    ''' </summary>
    Private QBConnected As Boolean
    Private QBVersion As String
    Private QBAttendedMode As Common.AttendedMode
    Private QBCountryCode As String
    Private QBVersionYear As String
    Public QBIsSimpleStart As Boolean
    ''' <summary>
    ''' Version string returned by QBFCLatestVersion at each session start; a value below "2.1" is
    ''' rejected, and GetLatestMsgSetRequest parses it to choose the request version.
    ''' </summary>
    Private QBXMLVersion As String

    ''' <summary>
    ''' Built on the first GetBankTransTypes call and then returned unchanged on every later call.
    ''' </summary>
    Private QBTranTypes As ArrayList
    Private QBCCTranTypes As ArrayList

    Private AppName As String


    Public Sub New(ByVal iApplicationName As String,
                   ByVal iQBVersion As String,
                   ByVal iQBVersionYear As String,
                   ByVal iQBCountryCode As String)
        MyBase.New(iApplicationName, iQBVersion, iQBVersionYear, iQBCountryCode)
        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)
        QBConnected = False

        ' A Nothing or empty version falls back to Pro, year 2006 and US, and the given year and
        ' country are then ignored; any non-empty version takes the caller's year and country.
        If iQBVersion Is Nothing Then
            QBVersion = "QuickBooks Pro"
            QBVersionYear = "2006"
            QBCountryCode = "US"
        ElseIf iQBVersion.Length > 0 Then
            QBVersion = iQBVersion
            QBVersionYear = iQBVersionYear

            ' Country "SA" is stored as "UK", so all later country tests and CreateMsgSetRequest
            ' calls see "UK".
            If iQBCountryCode.Equals("SA") Then
                QBCountryCode = "UK"
            Else
                QBCountryCode = iQBCountryCode
            End If
        Else
            QBVersion = "QuickBooks Pro"
            QBVersionYear = "2006"
            QBCountryCode = "US"
        End If

        ' This overload begins a session during construction, so the object is ready for requests
        ' as soon as the constructor returns.
        ConnectToQB(iApplicationName)

        log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Public Sub New(ByVal iApplicationName As String, ByVal mode As Common.AttendedMode, ByVal iQBVersion As String, ByVal iQBVersionYear As String, ByVal iQBCountryCode As String)

        MyBase.New(iApplicationName, iQBVersion, iQBVersionYear, iQBCountryCode)
        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)
        QBConnected = False


        ' Unlike the first constructor, there is no fallback to defaults: the values are taken as
        ' given, apart from the SA-to-UK mapping.
        QBVersion = iQBVersion
        QBVersionYear = iQBVersionYear
        If iQBCountryCode.Equals("SA") Then
            QBCountryCode = "UK"
        Else
            QBCountryCode = iQBCountryCode
        End If
        QBAttendedMode = mode
        ' Only opens the connection; the caller must still call BeginSession before GetBills or
        ' AddInvoice.
        ConnectToQB(iApplicationName, mode)


        log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub

    Public Overrides Sub Dispose()
        ' Whatever DisconnectFromQB throws is swallowed, and the fields are reset on both paths.
        Try
            DisconnectFromQB()
            QBConnected = False
            QBVersion = ""
            QBVersionYear = ""
        Catch Ex As Exception
            QBVersion = ""
            QBVersionYear = ""
            QBConnected = False
        End Try
    End Sub


    Private Sub ConnectToQB(ByVal iApplicationName As String, ByVal mode As Common.AttendedMode)

        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)
        ' No session is begun here, so QBConnected stays False until BeginSession. Any failure
        ' below jumps to ErrorHandler and surfaces as one of the typed exceptions.
        On Error GoTo ErrorHandler
        QBSessionMgr = New QBFC5.QBSessionManagerClass()
        Dim authflags As Long = 0
        Dim securitypreference As QBFC5.IQBAuthPreferences

        Dim conntype As QBFC5.ENConnectionType
        ' For Online Edition the connection is opened and closed once here, then opened again with
        ' the same remote type by the shared OpenConnection2 below; no auth preferences are set on
        ' this path.
        If QBVersion.Equals("QuickBooks Online Edition") Then
            conntype = QBFC5.ENConnectionType.ctRemoteQBOE
            QBSessionMgr.OpenConnection2("", iApplicationName, conntype)
            QBSessionMgr.CloseConnection()
        Else
            securitypreference = QBSessionMgr.QBAuthPreferences
            securitypreference.PutIsReadOnly(False)
            ' Unattended mode makes the unattended preference required, and any other mode makes
            ' it optional; the plain overload always uses optional.
            If (mode = Common.AttendedMode.Unattended) Then
                securitypreference.PutUnattendedModePref(QBFC5.ENUnattendedModePrefType.umpRequired)
            Else
                securitypreference.PutUnattendedModePref(QBFC5.ENUnattendedModePrefType.umpOptional)
            End If
            securitypreference.PutPersonalDataPref(QBFC5.ENPersonalDataPrefType.pdpNotNeeded)

            If (QBVersion.Contains("QuickBooks Simple Start")) Then
                ' Simple Start versions, matched with Contains, set only flag 1 before the local
                ' desktop connection.
                authflags = authflags Or CType(1, Long)
                securitypreference.PutAuthFlags(authflags)
                conntype = QBFC5.ENConnectionType.ctLocalQBD
            ElseIf (QBVersionYear >= "2006" And QBCountryCode.Equals("US")) Or QBVersionYear >= "2008" Then
                'Add auth flags to set authorization mode
                authflags = authflags Or CType(8, Long)
                ' The four flags OR together to 15. This branch runs for year "2006" or later with
                ' country "US", or for year "2008" or later in any country; for example, "2007"
                ' with "UK" goes to the Else branch and sets no flags.
                authflags = authflags Or CType(4, Long)
                authflags = authflags Or CType(2, Long)
                authflags = authflags Or CType(1, Long)
                securitypreference.PutAuthFlags(authflags)
                ' QuickBooks Pro and Premier
                conntype = QBFC5.ENConnectionType.ctLocalQBD
            Else
                conntype = QBFC5.ENConnectionType.ctLocalQBD
            End If
        End If
        AppName = iApplicationName
        ' Failure here jumps to ErrorHandler. No cleanup runs on that path because this overload
        ' has begun no session.
        QBSessionMgr.OpenConnection2("", iApplicationName, conntype)

        Exit Sub
ErrorHandler:
        log.Error("Exit:" & Reflection.MethodBase.GetCurrentMethod().Name & " ErrorNumber: " & Err.Number & " Description:" & Err.Description)
        ' Two of the HRESULTs both map to AcctNotRunningException. Any number not listed becomes a
        ' GeneralAcctSoftException whose text holds the number in decimal and hex plus the COM
        ' description.
        If (Err.Number = -2147220458) Then
            Throw New AcctingBaseClass.AcctSoftCommon.AcctNotRunningException()
        ElseIf (Err.Number = -2147220472) Then
            Throw New AcctingBaseClass.AcctSoftCommon.AcctNotRunningException()
        ElseIf (Err.Number = -2147220446) Then
            Throw New AcctingBaseClass.AcctSoftCommon.SingleUserException()
        ElseIf (Err.Number = -2147220457) Then
            Throw New AcctingBaseClass.AcctSoftCommon.NoCompanyFileException()
        Else
            Throw New AcctingBaseClass.AcctSoftCommon.GeneralAcctSoftException("HRESULT = " & CStr(Err.Number) & " (" & Hex(Err.Number) & ") " & Err.Description)
        End If

    End Sub
    Private Sub ConnectToQB(ByVal iApplicationName As String)

        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)
        ' Set only after BeginSession succeeds, so ErrorHandler ends a session only when one is
        ' actually open.
        Dim sessionBegun As Boolean = False
        On Error GoTo ErrorHandler
        QBSessionMgr = New QBFC5.QBSessionManagerClass()
        Dim authflags As Long = 0
        Dim securitypreference As QBFC5.IQBAuthPreferences
        Dim conntype As QBFC5.ENConnectionType
        If QBVersion.Equals("QuickBooks Online Edition") Then
            conntype = QBFC5.ENConnectionType.ctRemoteQBOE
            QBSessionMgr.OpenConnection2("", iApplicationName, conntype)
            QBSessionMgr.CloseConnection()
        Else
            securitypreference = QBSessionMgr.QBAuthPreferences
            securitypreference.PutIsReadOnly(False)
            securitypreference.PutUnattendedModePref(QBFC5.ENUnattendedModePrefType.umpOptional)

            securitypreference.PutPersonalDataPref(QBFC5.ENPersonalDataPrefType.pdpNotNeeded)

            If (QBVersion.Contains("QuickBooks Simple Start")) Then
                authflags = authflags Or CType(1, Long)
                securitypreference.PutAuthFlags(authflags)
                conntype = QBFC5.ENConnectionType.ctLocalQBD
            ElseIf (QBVersionYear >= "2006" And QBCountryCode.Equals("US")) Or QBVersionYear >= "2008" Then
                'Add auth flags to set authorization mode
                authflags = authflags Or CType(8, Long)
                authflags = authflags Or CType(4, Long)
                authflags = authflags Or CType(2, Long)
                authflags = authflags Or CType(1, Long)
                securitypreference.PutAuthFlags(authflags)
                ' QuickBooks Pro and Premier
                conntype = QBFC5.ENConnectionType.ctLocalQBD
            Else
                conntype = QBFC5.ENConnectionType.ctLocalQBD
            End If
        End If
        AppName = iApplicationName
        QBSessionMgr.OpenConnection2("", iApplicationName, conntype)
        ' omDontCare with an empty file name lets BeginSession attach to whatever company file
        ' QuickBooks has open.
        QBSessionMgr.BeginSession("", QBFC5.ENOpenMode.omDontCare)
        sessionBegun = True

        QBXMLVersion = QBFCLatestVersion(QBSessionMgr)
        ' Set before the version check, so the Throw below still sees a live session and releases
        ' it with EndSession.
        QBConnected = True

        ' The session and connection are released before the typed exception is thrown.
        If QBXMLVersion < "2.1" Then
            ' Turns off the error handler so that InvalidAcctSoftVersion propagates as thrown and
            ' is not caught by ErrorHandler and remapped to a general exception.
            On Error GoTo 0
            ReleaseQBConnection(True)
            Throw New AcctingBaseClass.AcctSoftCommon.InvalidAcctSoftVersion()
        End If
        Exit Sub
ErrorHandler:
        ' Err is read into locals before cleanup, so the log entry and the mapped exception
        ' describe the original failure even if ReleaseQBConnection raises and catches its own
        ' errors.
        Dim errNumber As Integer = Err.Number
        Dim errDescription As String = Err.Description
        log.Error("Exit:" & Reflection.MethodBase.GetCurrentMethod().Name & " ErrorNumber: " & Err.Number & " Description:" & Err.Description)
        ReleaseQBConnection(sessionBegun)
        If (errNumber = -2147220458) Then
            Throw New AcctingBaseClass.AcctSoftCommon.AcctNotRunningException()
        ElseIf (errNumber = -2147220472) Then
            Throw New AcctingBaseClass.AcctSoftCommon.AcctNotRunningException()
        ElseIf (errNumber = -2147220446) Then
            Throw New AcctingBaseClass.AcctSoftCommon.SingleUserException()
        ElseIf (errNumber = -2147220457) Then
            Throw New AcctingBaseClass.AcctSoftCommon.NoCompanyFileException()
        Else
            Throw New AcctingBaseClass.AcctSoftCommon.GeneralAcctSoftException("HRESULT = " & CStr(errNumber) & " (" & Hex(errNumber) & ") " & errDescription)
        End If
    End Sub

    ''' <summary>
    ''' Each step has its own Try, so CloseConnection still runs when EndSession fails. Errors are
    ''' only logged here, so the caller's typed exception is the one that reaches the user.
    ''' </summary>
    Private Sub ReleaseQBConnection(ByVal sessionBegun As Boolean)
        Try
            If sessionBegun Then QBSessionMgr.EndSession()
        Catch ex As Exception
            log.Error(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
        Try
            QBSessionMgr.CloseConnection()
        Catch ex As Exception
            log.Error(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub DisconnectFromQB()
        Try
            ' The connection is closed on both paths; EndSession runs only when a session is
            ' marked open.
            If QBConnected Then
                QBSessionMgr.EndSession()
                QBSessionMgr.CloseConnection()
            Else
                QBSessionMgr.CloseConnection()
            End If

        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception built from the Err values, which
            ' Dispose then catches.
            Throw New Exception("HRESULT = " & CStr(Err.Number) & " (" & Hex(Err.Number) & ") " & Err.Description)
        End Try
    End Sub

    Public Overrides Sub BeginSession()
        MyBase.BeginSession()
        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)

        ' A session the constructor began is ended first; ending when none is open raises, which is ignored.
        Try
            QBSessionMgr.EndSession()
        Catch ex As Exception
        End Try
        QBSessionMgr.BeginSession("", QBFC5.ENOpenMode.omDontCare)
        QBXMLVersion = QBFCLatestVersion(QBSessionMgr)
        QBConnected = True

        If QBXMLVersion < "2.1" Then
            log.Error(Reflection.MethodBase.GetCurrentMethod().Name & " Invalid Version: QuickBooks 2002 version")
            Throw New AcctingBaseClass.AcctSoftCommon.InvalidAcctSoftVersion()
        End If

        log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Public Overrides Sub BeginSession(ByVal filename As String)
        MyBase.BeginSession()
        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)

        ' Unlike the parameterless overload, no earlier session is ended first; the named company
        ' file goes straight to BeginSession.
        QBSessionMgr.BeginSession(filename, QBFC5.ENOpenMode.omDontCare)
        QBXMLVersion = QBFCLatestVersion(QBSessionMgr)
        QBConnected = True

        If QBXMLVersion < "2.1" Then
            log.Error(Reflection.MethodBase.GetCurrentMethod().Name & " Invalid Version: QuickBooks 2002 version")
            Throw New AcctingBaseClass.AcctSoftCommon.InvalidAcctSoftVersion()
        End If

        log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Public Overrides Sub EndSession()
        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)
        ' If EndSession fails, the error is logged and QBConnected stays True, so a later Dispose
        ' tries EndSession again.
        Try
            QBSessionMgr.EndSession()
            QBConnected = False
        Catch ex As Exception
            log.Error(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
        log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Picks the highest request version the session reports, from the version parsed out of
    ''' QBXMLVersion. Year above 2007 with a non-US country always builds a "US" request and accepts
    ''' only 6.0 or 5.0; for example, year "2008", UK and version 5.5 give ("US", 5, 0). Otherwise
    ''' the stored country is used with 6.0, 5.0, 4.0, 3.0 or exactly 2.1, so 4.2 gives 4.0 and 2.5
    ''' throws.
    ''' </summary>
    Private Function GetLatestMsgSetRequest() As QBFC5.IMsgSetRequest
        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)
        Dim requestMsgSet As QBFC5.IMsgSetRequest
        Dim version As Double
        ' A version string that cannot be parsed leaves version at 0, which falls through to
        ' InvalidAcctSoftVersion in either branch.
        Double.TryParse(QBXMLVersion, version)

        If (QBVersionYear > 2007 And Not QBCountryCode.Equals("US")) Then
            If (version >= "6.0") Then
                requestMsgSet = QBSessionMgr.CreateMsgSetRequest("US", 6, 0)
            ElseIf version >= 5.0 Then
                requestMsgSet = QBSessionMgr.CreateMsgSetRequest("US", 5, 0)
            Else
                Throw New AcctingBaseClass.AcctSoftCommon.InvalidAcctSoftVersion()
            End If
        Else
            If (version >= "6.0") Then
                requestMsgSet = QBSessionMgr.CreateMsgSetRequest(QBCountryCode, 6, 0)
            ElseIf version >= 5.0 Then
                requestMsgSet = QBSessionMgr.CreateMsgSetRequest(QBCountryCode, 5, 0)
            ElseIf version >= 4.0 Then
                requestMsgSet = QBSessionMgr.CreateMsgSetRequest(QBCountryCode, 4, 0)
            ElseIf (version >= 3.0) Then
                requestMsgSet = QBSessionMgr.CreateMsgSetRequest(QBCountryCode, 3, 0)
            ElseIf version = 2.1 Then
                requestMsgSet = QBSessionMgr.CreateMsgSetRequest(QBCountryCode, 2, 1)
            Else
                Throw New AcctingBaseClass.AcctSoftCommon.InvalidAcctSoftVersion()
            End If
        End If
        log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod().Name)
        GetLatestMsgSetRequest = requestMsgSet
    End Function

    ''' <summary>
    ''' Exact match, while ConnectToQB uses Contains; a version such as "QuickBooks Simple Start
    ''' 2008" gets the Simple Start auth flag at connect time but returns False here.
    ''' </summary>
    Public Function IsSimpleStart() As Boolean
        Return QBVersion.Equals("QuickBooks Simple Start")
    End Function

    Public Function IsQBOE() As Boolean
        Return QBVersion.Equals("QuickBooks Online Edition")
    End Function

    Public Overrides Function SupportsPayments() As Boolean
        Return True
    End Function

    Public Function SupportsDeposits() As Boolean
        Return Not QBVersion.Equals("QuickBooks Online Edition")
    End Function

    Public Overrides Function SupportsBillPayments() As Boolean
        ' Online Edition and an exact "QuickBooks Simple Start" both report no bill payments,
        ' matching the lists GetBankTransTypes builds for them.
        Return Not (QBVersion.Equals("QuickBooks Online Edition") Or QBVersion.Equals("QuickBooks Simple Start"))
    End Function
    ''' <summary>
    ''' Caches its list in QBTranTypes; GetCCTransTypes keeps its own separate list.
    ''' </summary>
    Public Overrides Function GetBankTransTypes() As ArrayList
        If QBTranTypes Is Nothing Then
            QBTranTypes = New ArrayList
            ' Simple Start leaves out "Bill Payment", Online Edition also leaves out "Deposit",
            ' and every other version gets all four types.
            If QBVersion.Equals("QuickBooks Simple Start") Then
                QBTranTypes.Add("Check")
                QBTranTypes.Add("Deposit")
                QBTranTypes.Add("Payment")
            ElseIf QBVersion.Equals("QuickBooks Online Edition") Then
                QBTranTypes.Add("Check")
                QBTranTypes.Add("Payment")
            Else
                QBTranTypes.Add("Check")
                QBTranTypes.Add("Deposit")
                QBTranTypes.Add("Payment")
                QBTranTypes.Add("Bill Payment")
            End If

        End If
        Return QBTranTypes
    End Function

    ''' <summary>
    ''' Fills QBCCTranTypes only when it is still Nothing, independent of GetBankTransTypes.
    ''' </summary>
    Public Overrides Function GetCCTransTypes() As ArrayList
        If QBCCTranTypes Is Nothing Then
            QBCCTranTypes = New ArrayList
            QBCCTranTypes.Add("CC")
            QBCCTranTypes.Add("CC Credit")
        End If

        Return QBCCTranTypes
    End Function

    Public Overrides Function GetBills(ByVal iPayee As String) As BillsDataTable
        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            'Make Sure that we have a connection to QB
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB Bill Retrieval")
            End If

            ' Declare our QB objects
            Dim bills As New BillsDataTable()

            Dim myBillsRQ As QBFC5.IBillToPayQuery
            Dim myBillsRet As QBFC5.IBillToPayRetList
            Dim i As Integer

            Dim requestMsgSet As QBFC5.IMsgSetRequest = GetLatestMsgSetRequest()
            ' roeStop makes QuickBooks stop at the first failed request in the set; this set holds
            ' one BillToPay query filtered by payee full name.
            requestMsgSet.Attributes.OnError = QBFC5.ENRqOnError.roeStop
            myBillsRQ = requestMsgSet.AppendBillToPayQueryRq
            myBillsRQ.PayeeEntityRef.FullName.SetValue(iPayee)

            log.Debug(requestMsgSet.ToXMLString())
            Dim responseMsgSet As QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)

            ' Only the first response is read. A missing response list or an empty detail returns
            ' Nothing instead of an empty table.
            If responseMsgSet.ResponseList Is Nothing Then Return Nothing

            Dim oResponse As QBFC5.IResponse = responseMsgSet.ResponseList.GetAt(0)
            myBillsRet = CType(oResponse.Detail, IBillToPayRetList)

            Dim billtransactions As BillTransaction = New BillTransaction

            If myBillsRet Is Nothing Then Return Nothing

            For i = 0 To myBillsRet.Count - 1
                Dim billentryret As IBillToPayRet = myBillsRet.GetAt(i)

                ' Entries whose BillToPay branch is Nothing are skipped, so only bill-to-pay items
                ' become rows.
                If Not billentryret.ORBillToPayRet.BillToPay Is Nothing Then

                    Dim qbtxnid As String = billentryret.ORBillToPayRet.BillToPay.TxnID.GetValue
                    Dim transtype As String = billentryret.ORBillToPayRet.BillToPay.TxnType.GetValue
                    Dim acctid As String = billentryret.ORBillToPayRet.BillToPay.APAccountRef.FullName.GetValue
                    Dim qbtxndate As String = billentryret.ORBillToPayRet.BillToPay.TxnDate.GetValue

                    Dim refnum As String
                    If Not billentryret.ORBillToPayRet.BillToPay.RefNumber Is Nothing Then
                        refnum = billentryret.ORBillToPayRet.BillToPay.RefNumber.GetValue
                    Else
                        refnum = ""
                    End If

                    Dim duedate As String
                    If Not billentryret.ORBillToPayRet.BillToPay.DueDate Is Nothing Then
                        duedate = billentryret.ORBillToPayRet.BillToPay.DueDate.GetValue
                    Else
                        duedate = ""
                    End If

                    Dim amount As Decimal
                    ' Uses AmountDue, the open amount on the bill, for the row's amount.
                    amount = billentryret.ORBillToPayRet.BillToPay.AmountDue.GetValue

                    ' The payee is the one passed in, not a value read from the response. An empty
                    ' due date is stored as Nothing, while the transaction date is always
                    ' converted with CDate.
                    bills.AddBillsRow(qbtxnid, refnum, amount, "", "", iPayee, "", "", "", False, "", acctid, "", "", "", CDate(qbtxndate), If(duedate = "", Nothing, CDate(duedate)))
                End If
            Next i
            Return bills
        Catch Ex As Exception
            log.Error("Error Retrieving getting bills for vendor: " & iPayee, Ex)
            Throw Ex
        End Try
    End Function

    Public Overrides Sub AddInvoice(ByRef invoice As InvoiceRow, ByVal addresses As AddressDataTable, ByVal items As ItemLineDataTable, ByVal includevat As Boolean)
        log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod().Name)
        Try
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As QBFC5.IMsgSetRequest = GetLatestMsgSetRequest()

                requestMsgSet.Attributes.OnError = QBFC5.ENRqOnError.roeStop

                ' Fills the request set with the invoice add from the row, its addresses and item
                ' lines, and the VAT flag.
                BuildInvoiceAddRq(requestMsgSet, invoice, addresses, items, includevat)

                log.Debug(requestMsgSet.ToXMLString())

                'Perform the request and obtain a response from QuickBooks
                Dim responseMsgSet As QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)

                ' The result goes back on the ByRef row: "Error" with a message when there is no
                ' response or the first status code is non-zero, otherwise "Imported" with an
                ' empty message.
                If responseMsgSet Is Nothing Then
                    invoice.Status = "Error"
                    invoice.StatusMsg = "QuickBooks failed to return a response."
                Else
                    log.Debug(responseMsgSet.ToXMLString())

                    Dim AMResponseList As QBFC5.IResponseList
                    AMResponseList = responseMsgSet.ResponseList

                    If AMResponseList Is Nothing Then
                        invoice.Status = "Error"
                        invoice.StatusMsg = "QuickBooks failed to return a response."
                    ElseIf AMResponseList.GetAt(0).StatusCode <> 0 Then
                        invoice.Status = "Error"
                        invoice.StatusMsg = AMResponseList.GetAt(0).StatusMessage
                    Else
                        invoice.Status = "Imported"
                        invoice.StatusMsg = ""
                    End If
                End If
            Else
                ' A missing session manager raises ConnectionFailure, which the Catch below logs
                ' and rethrows like any other failure.
                Throw New ConnectionFailure

            End If
            log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod().Name)

        Catch ex As Exception
            log.Error(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try


    End Sub
End Class
