' Wraps a QuickBooks desktop or Online Edition connection through the QBFC session manager, behind
' the shared accounting base class. A constructor records the edition, year and country, then
' calls one of two ConnectToQB overloads. Both set authorization preferences and open the
' connection, and the single-argument overload also begins a session. BeginSession and EndSession
' reopen or close the session, and each begin refreshes QBXMLVersion from QBFCLatestVersion.
' GetLatestMsgSetRequest turns that version, the year and the country into a request set, which
' GetBills sends to query open bills, while the edition string decides which transaction types and
' features are reported.
#Region "Imports"
Imports QBFC8Lib
Imports AcctingBaseClass
Imports VelvoTix.CommonClasses.CommonTables
Imports VelvoTix.CommonClasses
#End Region

Partial Public Class QBProvider
	Inherits AcctSoftBaseClass


#Region "Declarations"

    ''' <summary>
    ''' Replaced by each ConnectToQB call; every request, session and version lookup in this class
    ''' goes through this one manager.
    ''' </summary>
    Private QBSessionMgr As QBSessionManager
    ''' <summary>
    ''' Set True after a successful connect or BeginSession and False by EndSession or Dispose;
    ''' DisconnectFromQB reads it to decide whether to end a session before closing the connection.
    ''' </summary>
    Private QBConnected As Boolean
    ''' <summary>
    ''' Edition text compared against exact names such as "QuickBooks Online Edition"; ConnectToQB
    ''' instead tests whether it contains "QuickBooks Simple Start".
    ''' </summary>
    Private QBVersion As String
    Private QBAttendedMode As Common.AttendedMode
    Private QBCountryCode As String
    ''' <summary>
    ''' Kept as a string: ConnectToQB and QBFCLatestVersion compare it with other strings character
    ''' by character, while GetLatestMsgSetRequest compares it with the number 2007.
    ''' </summary>
    Private QBVersionYear As String
    Public QBIsSimpleStart As Boolean
    ''' <summary>
    ''' Backing field for QBXMLVersion; Nothing means not yet computed.
    ''' </summary>
    Private _QBXMLVersion As String
    Dim newPropertyValue As String
    ''' <summary>
    ''' Cached lists returned by GetBankTransTypes and GetCCTransTypes; Nothing until first
    ''' requested.
    ''' </summary>
    Private QBTranTypes As ArrayList
    Private QBCCTranTypes As ArrayList
    ''' <summary>
    ''' Application name passed to OpenConnection2, kept after each connect.
    ''' </summary>
    Private AppName As String


#End Region

#Region "Properties"


    ''' <summary>
    ''' Highest qbXML version the session reports, as text such as "13" or "2.1". The getter fills
    ''' the field on first read from QBFCLatestVersion, so QBSessionMgr must already exist;
    ''' BeginSession overwrites it through the setter each time.
    ''' </summary>
    Public Property QBXMLVersion() As String
        Get
            If _QBXMLVersion Is Nothing Then
                _QBXMLVersion = QBFCLatestVersion(QBSessionMgr)
                Return _QBXMLVersion
            End If
            Return _QBXMLVersion
        End Get
        Set(ByVal value As String)
            _QBXMLVersion = value
        End Set
    End Property
#End Region

#Region "Constructors"

	''' <summary>
	''' Applies defaults when no edition is given: Nothing or an empty string gives QuickBooks Pro,
	''' 2006, US. Otherwise an empty year becomes "2009" and a country of "SA" is stored as "UK";
	''' iQBCountryCode must not be Nothing, since Equals is called on it. It ends by connecting and
	''' beginning a session, so connection errors surface from the constructor as AcctSoftCommon
	''' exceptions.
	''' </summary>
	Public Sub New(ByVal iApplicationName As String, ByVal iQBVersion As String, ByVal iQBVersionYear As String, ByVal iQBCountryCode As String)
		MyBase.New(iApplicationName, iQBVersion, iQBVersionYear, iQBCountryCode)
		log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
		QBConnected = False
		If iQBVersion Is Nothing Then
            QBVersion = "QuickBooks Pro"
            QBVersionYear = "2006"
			QBCountryCode = "US"
		Else
			If iQBVersion.Length > 0 Then
				QBVersion = iQBVersion
				QBVersionYear = iQBVersionYear
				If String.IsNullOrEmpty(QBVersionYear) Then
                    QBVersionYear = "2009"
				End If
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

		End If
		ConnectToQB(iApplicationName)
		log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
	End Sub

    ''' <summary>
    ''' Unlike the other constructor, it applies no edition default, so iQBVersion must be set; the
    ''' year and country rules are the same. The base class receives fixed arguments here rather
    ''' than the caller's. The mode decides whether unattended access is required, and the
    ''' connection is opened without starting a session, which BeginSession then provides.
    ''' </summary>
    Public Sub New(ByVal iApplicationName As String, ByVal mode As Common.AttendedMode, ByVal iQBVersion As String, ByVal iQBVersionYear As String, ByVal iQBCountryCode As String)
        MyBase.New("a", "a", "a", "a")
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        QBConnected = False
        QBVersion = iQBVersion
        QBVersionYear = iQBVersionYear
        If String.IsNullOrEmpty(QBVersionYear) Then
            QBVersionYear = "2009"
        End If
        If iQBCountryCode.Equals("SA") Then
            QBCountryCode = "UK"
        Else
            QBCountryCode = iQBCountryCode
        End If
        QBAttendedMode = mode
        ConnectToQB(iApplicationName, mode)

        log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub
#End Region

#Region "Public Functionality"

    ''' <summary>
    ''' Disconnects from the QB object and releases all resources
    ''' </summary>
    Public Overrides Sub Dispose()
        ' DisconnectFromQB may throw; both branches clear the same fields, so the object ends up
        ' marked disconnected whether or not the close succeeded.
        Try
            Me.DisconnectFromQB()
            QBConnected = False
            QBVersion = ""
            QBVersionYear = ""
        Catch ex As Exception
            QBVersion = ""
            QBVersionYear = ""
            QBConnected = False
        End Try
    End Sub

#End Region

#Region "Private Functionality"
    ''' <summary>
    ''' For Online Edition it opens and immediately closes a remote connection, then opens it again
    ''' below. For desktop editions it sets preferences first: writable access, unattended mode
    ''' required for Unattended and optional otherwise, and no personal data. Any error from here on
    ''' jumps to ErrorHandler. No session is begun here.
    ''' </summary>
    Private Sub ConnectToQB(ByVal iApplicationName As String, ByVal mode As Common.AttendedMode)
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        On Error GoTo ErrorHandler
        QBSessionMgr = New QBSessionManager
        Dim authFlags As Long = 0
        Dim connType As ENConnectionType
        Dim SessionPreferences As IQBAuthPreferences
        If QBVersion.Equals("QuickBooks Online Edition") Then
            connType = ENConnectionType.ctRemoteQBOE
            log.Debug("About to connect")
            QBSessionMgr.OpenConnection2("", iApplicationName, connType)
            log.Debug("Connected to QB for the first time")
            QBSessionMgr.CloseConnection()
        Else

            SessionPreferences = QBSessionMgr.QBAuthPreferences
            SessionPreferences.PutIsReadOnly(False)
            If mode = Common.AttendedMode.Unattended Then
                SessionPreferences.PutUnattendedModePref(ENUnattendedModePrefType.umptRequired)
            Else
                SessionPreferences.PutUnattendedModePref(ENUnattendedModePrefType.umptOptional)
            End If

            SessionPreferences.PutPersonalDataPref(ENPersonalDataPrefType.pdpNotNeeded)
            ' A version that only contains the Simple Start name still takes this branch, while
            ' IsSimpleStart needs an exact match; the authorization flags become 1.
            If QBVersion.Contains("QuickBooks Simple Start") Then
                authFlags = authFlags Or 1
                SessionPreferences.PutAuthFlags(authFlags)
                connType = ENConnectionType.ctLocalQBD
            Else
                ' Year is compared as a string, character by character. For "2007" and "CA",
                ' "2007" >= "2006" holds but the country is not US and "2007" >= "2008" fails, so
                ' no flags are put. For "2010" and "UK", "2010" >= "2008" holds and the flags
                ' become 8 Or 4 Or 2 Or 1 = 15.
                If (QBVersionYear >= "2006" And QBCountryCode.Equals("US")) Or QBVersionYear >= "2008" Then
                    'Only US version gets all this stuff, Canadian and UK can only connect in non-multi-user mode
                    authFlags = authFlags Or 8
                    authFlags = authFlags Or 4
                    authFlags = authFlags Or 2
                    authFlags = authFlags Or 1
                    SessionPreferences.PutAuthFlags(authFlags)
                    connType = ENConnectionType.ctLocalQBD
                Else
                    ' PutAuthFlags is not called on this path.
                    connType = ENConnectionType.ctLocalQBD
                End If

            End If
        End If

        AppName = iApplicationName
        log.Debug("About to connect again.")
        ' Every edition reaches this call, with an empty first argument. QBConnected becomes True
        ' only if it returns without error.
        QBSessionMgr.OpenConnection2("", iApplicationName, connType)
        QBConnected = True
        log.Debug("Connected to QB for the second time")
        Exit Sub
ErrorHandler:
        log.Error("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name + " ErrorNumber: " + Err.Number.ToString + " Description:" + Err.Description)
        ' Four HRESULTs get specific exceptions, two of them both mapping to
        ' AcctNotRunningException; any other number is reported as GeneralAcctSoftException with
        ' its decimal and hex value and the description.
        If Err.Number = -2147220458 Then
            Throw New AcctSoftCommon.AcctNotRunningException
        ElseIf Err.Number = -2147220472 Then
            Throw New AcctSoftCommon.AcctNotRunningException
        ElseIf Err.Number = -2147220446 Then
            Throw New AcctSoftCommon.SingleUserException
        ElseIf Err.Number = -2147220457 Then
            Throw New AcctSoftCommon.NoCompanyFileException
        Else
            Throw New AcctSoftCommon.GeneralAcctSoftException("HRESULT = " + Err.Number.ToString + " (" + Hex(Err.Number) + ") " + Err.Description)
        End If
    End Sub

    ''' <summary>
    ''' Same preference and flag rules as the mode overload, except unattended mode is always
    ''' optional. After opening the connection it begins a multi-user session with no file name,
    ''' then reads QBXMLVersion and rejects exactly "2". Used by the first constructor.
    ''' </summary>
    Private Sub ConnectToQB(ByVal iApplicationName As String)
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        On Error GoTo ErrorHandler
        QBSessionMgr = New QBSessionManager
        Dim authFlags As Long = 0
        Dim connType As ENConnectionType
        Dim SessionPreferences As IQBAuthPreferences
        If QBVersion.Equals("QuickBooks Online Edition") Then
            connType = ENConnectionType.ctRemoteQBOE
            QBSessionMgr.OpenConnection2("", iApplicationName, connType)
            QBSessionMgr.CloseConnection()
        Else

            SessionPreferences = QBSessionMgr.QBAuthPreferences
            SessionPreferences.PutIsReadOnly(False)
            SessionPreferences.PutUnattendedModePref(ENUnattendedModePrefType.umptOptional)

            SessionPreferences.PutPersonalDataPref(ENPersonalDataPrefType.pdpNotNeeded)
            If QBVersion.Contains("QuickBooks Simple Start") Then
                authFlags = authFlags Or 1
                SessionPreferences.PutAuthFlags(authFlags)
                connType = ENConnectionType.ctLocalQBD
            Else
                If (QBVersionYear >= "2006" And QBCountryCode.Equals("US")) Or QBVersionYear >= "2008" Then
                    'Only US version gets all this stuff, Canadian and UK can only connect in non-multi-user mode
                    authFlags = authFlags Or 8
                    authFlags = authFlags Or 4
                    authFlags = authFlags Or 2
                    authFlags = authFlags Or 1
                    SessionPreferences.PutAuthFlags(authFlags)
                    connType = ENConnectionType.ctLocalQBD
                Else
                    connType = ENConnectionType.ctLocalQBD
                End If

            End If
        End If

        Me.AppName = iApplicationName
        QBSessionMgr.OpenConnection2("", iApplicationName, connType)

        ' The session is begun before the version is read, matching the per-session version list
        ' that QBFCLatestVersion reads.
        QBSessionMgr.BeginSession("", ENOpenMode.omMultiUser)
        Me.QBXMLVersion = Me.QBFCLatestVersion(QBSessionMgr)
        QBConnected = True
        log.Info("QBXMLVersion:  " + Me.QBXMLVersion)
        If QBXMLVersion = "2" Then
            Throw New AcctSoftCommon.InvalidAcctSoftVersion
        End If
        Exit Sub
ErrorHandler:
        log.Error("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name + " ErrorNumber: " + Err.Number.ToString + " Description:" + Err.Description)
        If Err.Number = -2147220458 Then
            Throw New AcctSoftCommon.AcctNotRunningException
        ElseIf Err.Number = -2147220472 Then
            Throw New AcctSoftCommon.AcctNotRunningException
        ElseIf Err.Number = -2147220446 Then
            Throw New AcctSoftCommon.SingleUserException
        ElseIf Err.Number = -2147220457 Then
            Throw New AcctSoftCommon.NoCompanyFileException
        Else
            Throw New AcctSoftCommon.GeneralAcctSoftException("HRESULT = " + Err.Number.ToString + " (" + Hex(Err.Number) + ") " + Err.Description)
        End If
    End Sub

    ''' <summary>
    ''' Ends the session only when QBConnected says one may be open, then closes the connection in
    ''' both cases. Failures are rethrown as a plain Exception carrying the Err number and
    ''' description.
    ''' </summary>
    Private Sub DisconnectFromQB()
        Try
            If QBConnected Then
                QBSessionMgr.EndSession()
                QBSessionMgr.CloseConnection()
            Else
                QBSessionMgr.CloseConnection()
            End If
        Catch ex As System.Exception
            Throw New System.Exception("HRESULT = " & Err.Number & " (" & Hex(Err.Number) & ") " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Ends any current session first so that a session can be begun again on an already-used
    ''' manager, then begins a multi-user session with no file name. If beginning fails with a
    ''' message that mentions EndSession, it ends and begins once more; in either case the original
    ''' exception is logged and rethrown. On success it refreshes QBXMLVersion and sets QBConnected.
    ''' </summary>
    Public Overrides Sub BeginSession()
        MyBase.BeginSession()
		log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
		Try
			Try
				QBSessionMgr.EndSession()
			Catch ex As System.Exception
				'ignore this exception, since we are re-initializing the session, if the session is closed or has not been open the call to Endsession Will Raise an eror
			End Try
            QBSessionMgr.BeginSession("", ENOpenMode.omMultiUser)
        Catch ex As System.Exception
            If ex.Message.Contains("EndSession") Then
                QBSessionMgr.EndSession()
                QBSessionMgr.BeginSession("", ENOpenMode.omMultiUser)
            End If
            log.Error("Begin Session Failed", ex)
            Throw ex
        End Try
        Me.QBXMLVersion = Me.QBFCLatestVersion(QBSessionMgr)
		QBConnected = True

		' Only "2" exactly is rejected here. The file-name overload rejects anything at or below 2.
		If QBXMLVersion = "2" Then
			log.Error(System.Reflection.MethodBase.GetCurrentMethod.Name + " Invalid Version: QuickBooks 2002 version")
			Throw New AcctSoftCommon.InvalidAcctSoftVersion()
		End If
        log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name)

	End Sub

    ''' <summary>
    ''' Same restart as the other overload but opens the given company file, with no retry; an error
    ''' from BeginSession reaches the caller without being logged here.
    ''' </summary>
    Public Overrides Sub BeginSession(ByVal filename As String)
        MyBase.BeginSession()
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try
            QBSessionMgr.EndSession()
        Catch ex As System.Exception
            'ignore this exception, since we are re-initializing the session, if the session is closed or has not been open the call to Endsession Will Raise an eror
        End Try
        QBSessionMgr.BeginSession(filename, ENOpenMode.omMultiUser)

        QBXMLVersion = QBFCLatestVersion(QBSessionMgr)
        QBConnected = True

        ' The version is compared as a number, so "2" and below are rejected, while "2.1" and
        ' two-digit versions such as "13" pass.
        If Val(QBXMLVersion) <= 2 Then
            log.Error(System.Reflection.MethodBase.GetCurrentMethod.Name + " Invalid Version: QuickBooks 2002 version")
            Throw New AcctSoftCommon.InvalidAcctSoftVersion()
        End If
        log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name)

    End Sub

	''' <summary>
	''' Errors are logged, not thrown. QBConnected stays True if ending failed, so Dispose will try
	''' ending it again through DisconnectFromQB.
	''' </summary>
	Public Overrides Sub EndSession()
		log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try
            QBSessionMgr.EndSession()
            QBConnected = False
        Catch ex As System.Exception
            log.Error(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
        log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name)

    End Sub

    ''' <summary>
    ''' Chooses the qbXML request version from QBXMLVersion, year and country; version text that
    ''' does not parse gives 0. Australia always gets a US 6.1 request. Other non-US files with a
    ''' year after 2007 get US 6.0 or 5.0. US files, and non-US files up to 2007, get their own
    ''' country code with the highest of 8, 7, 6, 5, 4 or 3 that the version reaches, or 2.1 on an
    ''' exact match. Example: "13" for US gives 8.0; "13" for UK 2009 gives US 6.0.
    ''' </summary>
    Private Function GetLatestMsgSetRequest() As IMsgSetRequest
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        Dim msgset As IMsgSetRequest
        Dim QBXMLVersionDbl As Double

        Double.TryParse(Me.QBXMLVersion, QBXMLVersionDbl)

        If QBCountryCode.Equals("AU") Then
            msgset = QBSessionMgr.CreateMsgSetRequest("US", 6, 1)
        ElseIf QBVersionYear > 2007 And Not QBCountryCode.Equals("US") Then
            ' Comparing a Double with the string "6.0" converts the string to a number, so this is
            ' the same numeric test as the 5.0 one below.
            If QBXMLVersionDbl >= "6.0" Then
                msgset = QBSessionMgr.CreateMsgSetRequest("US", 6, 0)
            ElseIf QBXMLVersionDbl >= 5.0 Then
                msgset = QBSessionMgr.CreateMsgSetRequest("US", 5, 0)
            Else
                Throw New AcctSoftCommon.InvalidAcctSoftVersion
            End If
        Else
            If QBXMLVersionDbl >= "8.0" Then
                msgset = QBSessionMgr.CreateMsgSetRequest(Me.QBCountryCode, 8, 0)
            ElseIf QBXMLVersionDbl >= "7.0" Then
                msgset = QBSessionMgr.CreateMsgSetRequest(Me.QBCountryCode, 7, 0)
            ElseIf QBXMLVersionDbl >= "6.0" Then
                msgset = QBSessionMgr.CreateMsgSetRequest(Me.QBCountryCode, 6, 0)
            ElseIf QBXMLVersionDbl >= 5.0 Then
                msgset = QBSessionMgr.CreateMsgSetRequest(Me.QBCountryCode, 5, 0)
            ElseIf QBXMLVersionDbl >= 4.0 Then
                msgset = QBSessionMgr.CreateMsgSetRequest(Me.QBCountryCode, 4, 0)
            ElseIf QBXMLVersionDbl >= 3.0 Then
                msgset = QBSessionMgr.CreateMsgSetRequest(Me.QBCountryCode, 3, 0)
            ElseIf QBXMLVersionDbl = 2.1 Then
                msgset = QBSessionMgr.CreateMsgSetRequest(Me.QBCountryCode, 2, 1)
            Else
                Throw New AcctSoftCommon.InvalidAcctSoftVersion
            End If
        End If
        log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        Return msgset
    End Function

	''' <summary>
	''' Exact match, so a version string that only contains the Simple Start name returns False
	''' here, though ConnectToQB treats it as Simple Start.
	''' </summary>
	Public Function IsSimpleStart() As Boolean
		Return QBVersion.Equals("QuickBooks Simple Start")
	End Function
    Public Function IsQBOE() As Boolean
        Return QBVersion.Equals("QuickBooks Online Edition")
    End Function
    ''' <summary>
    ''' Reported as supported for every edition.
    ''' </summary>
    Public Overrides Function SupportsPayments() As Boolean
		Return True
	End Function

#End Region


#Region "Public Overridables"
    ''' <summary>
    ''' False only for Online Edition.
    ''' </summary>
    Public Function SupportsDeposits() As Boolean
        Return Me.QBVersion.Equals("QuickBooks Online Edition") = False
    End Function
	''' <summary>
	''' False for Online Edition and for the exact Simple Start name.
	''' </summary>
	Public Overrides Function SupportsBillPayments() As Boolean
		Return Not (QBVersion.Equals("QuickBooks Online Edition") Or QBVersion.Equals("QuickBooks Simple Start"))
	End Function

    Public Overrides Function GetBankTransTypes() As ArrayList
        ' The list is built once and kept in QBTranTypes; GetCCTransTypes keeps its own list in
        ' QBCCTranTypes. Callers get the cached instance itself, so any change they make shows in
        ' later calls.
        If Not QBTranTypes Is Nothing Then
            Return QBTranTypes
        End If

        QBTranTypes = New ArrayList

        ' Simple Start gets Check, Deposit and Payment; Online Edition has no Deposit; only the
        ' remaining editions add Bill Payment. A version that merely contains the Simple Start
        ' name falls to the last branch.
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

        Return QBTranTypes
    End Function

    ''' <summary>
    ''' The same for every edition; built on first call, with the same instance returned afterward.
    ''' </summary>
    Public Overrides Function GetCCTransTypes() As ArrayList
        If QBCCTranTypes Is Nothing Then
            QBCCTranTypes = New ArrayList()
            QBCCTranTypes.Add("CC")
            QBCCTranTypes.Add("CC Credit")
        End If

        Return QBCCTranTypes
    End Function

    ''' <summary>
    ''' Queries QuickBooks for bills to pay under the payee's full name and returns them as a
    ''' BillsDataTable. It needs QBSessionMgr and a usable request version; errors are logged with
    ''' the payee and rethrown. Nothing comes back when the response has no list or no detail, and
    ''' an empty table when the list has no entries.
    ''' </summary>
    Public Overrides Function GetBills(ByVal iPayee As String) As BillsDataTable
        log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
        Dim i As Integer
        Dim retList As IBillToPayRetList
        Dim retDetail As IResponse
        Dim bilRet As IBillToPayRet
        Dim Bills As BillsDataTable

        Dim tbl As BillsDataTable
        Try
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB Bill Retrieval")
            End If

            tbl = New BillsDataTable
            Dim requestMsgSet As IMsgSetRequest
            requestMsgSet = GetLatestMsgSetRequest()
            ' roeStop makes QuickBooks stop at the first failing request in the set; this set
            ' holds one query.
            requestMsgSet.Attributes.OnError = ENRqOnError.roeStop
            Dim billToPayQueryRq As IBillToPayQuery
            billToPayQueryRq = requestMsgSet.AppendBillToPayQueryRq()
            billToPayQueryRq.PayeeEntityRef.FullName.SetValue(iPayee)

            'Execute the query request in QuickBooks
            log.Debug(requestMsgSet.ToXMLString)
            Dim responseMsgSet As IMsgSetResponse
            responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)

            'Process the query response from QuickBooks
            If responseMsgSet.ResponseList Is Nothing Then
                Return Nothing
            End If

            ' Only one query was appended, so its answer is the first response.
            retDetail = responseMsgSet.ResponseList.GetAt(0)

            retList = retDetail.Detail
            'If the ZERO_DETAIL option has been set
            'to TRUE, detailed information will not be
            'returned to the application. Then, the list
            'should be nothing.
            Dim bt As CommonStructs.BillTransaction
            bt = New CommonStructs.BillTransaction

            If retList Is Nothing Then
                Return Nothing
            End If
            Dim BillQBTxnID As String
            Dim BillQBTxnType As String
            Dim BillReferenceNum As String
            Dim BillAccount As String
            Dim BillDate As String
            Dim BillDueDate As String
            Dim BillAmt As Decimal
            For i = 0 To retList.Count - 1
                bilRet = retList.GetAt(i)
                ' Entries without a BillToPay part carry the other variant and add no row.
                If bilRet.ORBillToPayRet.BillToPay Is Nothing Then

                Else
                    BillQBTxnID = bilRet.ORBillToPayRet.BillToPay.TxnID.GetValue
                    BillQBTxnType = bilRet.ORBillToPayRet.BillToPay.TxnType.GetValue
                    BillAccount = bilRet.ORBillToPayRet.BillToPay.APAccountRef.FullName.GetValue
                    BillDate = bilRet.ORBillToPayRet.BillToPay.TxnDate.GetValue
                    ' RefNumber and DueDate are optional in the response and may be Nothing; both
                    ' then become empty strings.
                    If Not bilRet.ORBillToPayRet.BillToPay.RefNumber Is Nothing Then
                        BillReferenceNum = bilRet.ORBillToPayRet.BillToPay.RefNumber.GetValue
                    Else
                        BillReferenceNum = ""
                    End If
                    If Not bilRet.ORBillToPayRet.BillToPay.DueDate Is Nothing Then
                        BillDueDate = bilRet.ORBillToPayRet.BillToPay.DueDate.GetValue
                    Else
                        BillDueDate = ""
                    End If
                    BillAmt = bilRet.ORBillToPayRet.BillToPay.AmountDue.GetValue
                    ' Fills the ID, reference, amount due, payee, AP account, bill date and due
                    ' date columns and leaves the rest blank or False; an empty due date is passed
                    ' as Nothing instead of being converted.
                    tbl.AddBillsRow(BillQBTxnID, BillReferenceNum, BillAmt, "", "", iPayee, "", "", "", False, "", BillAccount, "", "", "", CDate(BillDate), If(BillDueDate = "", Nothing, CDate(BillDueDate)))
                End If

            Next i
            Bills = tbl
        Catch ex As System.Exception
            log.Error("Error Retrieving getting bills for vendor: " & iPayee, ex)
            Throw ex
        End Try
        Return Bills
    End Function

#End Region

	''' <summary>
	''' Picks the highest version in the session's supported list and returns it as text, or an
	''' empty string when no entry parses above 0. Val reads the leading number, so "13.0" becomes
	''' 13 and is returned as "13", while "2.1" stays "2.1". For non-US files before 2008 the first
	''' two characters are removed before parsing. The array is cloned, so the loop works on its own
	''' copy.
	''' </summary>
	Public Function QBFCLatestVersion(ByRef SessionManager As QBSessionManager) As String
		log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
		Dim supportedVersions As String()
		Dim index As Integer
		Dim vernum As Double
		Dim verst As String
		Dim versionCopy As Double
		'Get the supported versions for the current session
		supportedVersions = DirectCast(SessionManager.QBXMLVersionsForSession.Clone(), String())

		verst = ""
		vernum = 0.0

		For index = LBound(supportedVersions) To UBound(supportedVersions)
			If QBCountryCode.Equals("US") = False And QBVersionYear < "2008" Then 'canadian file writes in the format CA_2.0
				versionCopy = Val(supportedVersions(index).Remove(0, 2))
			Else
				versionCopy = Val(supportedVersions(index))
			End If
			' Strict greater-than keeps the first of equal values, and an entry that parses to 0
			' never replaces the empty result.
			If versionCopy > vernum Then
				vernum = versionCopy
				verst = CStr(versionCopy)
			End If
		Next
		log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod.Name)
		Return verst

	End Function


End Class
