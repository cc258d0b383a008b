' Holds the application-wide state and workflow for importing bank statement files into an
' accounting package. A single provider object (GAcctSoftProvider) talks to the accounting
' software, and lazily filled DataTable caches for accounts, payees, vendors, customers, classes,
' bills, invoices and undeposited funds sit in front of it for every form to share.
' InitializeSettings must run first: InitializeQB creates and opens the provider, and
' InitializeConfigSettings loads the CurrentSettings row that the matching code reads.
' InitializeBankAcctImport then parses a file through GImportProvider, rewrites payees and
' accounts against the caches, and pulls provider transactions over a widened date window, which
' CheckforQBMatch compares row by row. ReloadQBData and the bulk vendor and customer imports clear
' the caches so the next property access reloads them from the provider.
Imports QBClass8.Common
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports BankAccount
Imports log4net
Imports VelvoTix.CommonClasses
Imports System.Reflection
Imports VelvoTix.CommonClasses.CommonStructs
Imports VelvoTix.CommonClasses.CommonTables
Imports VelvoTix.CommonClasses.CommonFucntions
Imports VelvoTix.CommonClasses.CommonFucntions.CommonFunctions

''' <summary>
''' Being a Module, every member here is shared process-wide, so a cache loaded by one form is the
''' same object every other form sees, and clearing a field affects all of them at once.
''' </summary>
Module ActImportUIProcess

    Private GAppConfig As New AppConfig
    ''' <summary>
    ''' Shared by ImportVendors and ImportCustomers; its DoWork handler keeps a processing form on
    ''' screen until CancelAsync sets CancellationPending, so the import loops stop and restart it
    ''' around each message box they show.
    ''' </summary>
    Public bkWorker As New BackgroundWorker
    ''' <summary>
    ''' Set only by InitializeConfigSettings; CheckforQBMatch reads this field directly for
    ''' MatchRefNoExactly as well as through the CurrentSettings property, so both always see the
    ''' same row.
    ''' </summary>
    Private _CurrentSettings As ImportSettingsRow
    Private _CurrentSettingsIndex As Integer
    ''' <summary>
    ''' Recreated on every InitializeBankAcctImport call, so it holds only the most recently parsed
    ''' file and the start and end dates of that file.
    ''' </summary>
    Public GImportProvider As BankAccount.BankAccountTransactions
    ''' <summary>
    ''' Created and opened in InitializeQB, and every Get* helper and lazy property below calls
    ''' through it; after CloseAcctSoftware sets it to Nothing, any cache that is still empty cannot
    ''' load until InitializeQB runs again.
    ''' </summary>
    Public GAcctSoftProvider As AcctingBaseClass.AcctSoftBaseClass
    ''' <summary>
    ''' The three counters are reset to zero at the start of each bank import; GTransactionNbr then
    ''' receives the number of rows read from the file.
    ''' </summary>
    Public GMatchNbr As Integer
    Public GTransactionNbr As Integer
    Public GImportNbr As Integer
    Public GDemoImpNbr As Integer

    ''' <summary>
    ''' Copied from the Version column of the selected company-file row in InitializeQB;
    ''' ImportVendors compares it with the online-edition name to decide whether bill-payment data
    ''' is handled, so InitializeQB must have succeeded before a vendor import.
    ''' </summary>
    Public QBVersion As String


    Private _UndepositedFunds As VelvoTix.CommonClasses.CommonTables.BankTransactionsDataTable

    ''' <summary>
    ''' Lazy cache: the first Get calls the provider and keeps the table until ReloadQBData clears
    ''' the field or a caller assigns a new value; assigning Nothing forces a fresh load on the next
    ''' read.
    ''' </summary>
    Public Property UndepoistedFunds As BankTransactionsDataTable
        Get
            If _UndepositedFunds Is Nothing Then

                _UndepositedFunds = GetUndepositedFunds()

            End If

            Return _UndepositedFunds
        End Get
        Set(value As BankTransactionsDataTable)
            _UndepositedFunds = value
        End Set
    End Property

    ''' <summary>
    ''' Cached bills table, loaded on first access from the provider and kept until ReloadQBData
    ''' clears it.
    ''' </summary>
    Private _Bills As BillsDataTable
    Public Property Bills() As BillsDataTable
        Get
            If _Bills Is Nothing Then

                _Bills = GetBills()
                ' AcceptChanges marks every loaded row as Unchanged, so any later edits made by
                ' the forms show up as Modified in the rows' RowState rather than being mixed with
                ' the load itself.
                _Bills.AcceptChanges()
            End If
            Return _Bills
        End Get
        Set(ByVal Value As BillsDataTable)
            _Bills = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached invoices, loaded on first access and reset by ReloadQBData.
    ''' </summary>
    Private _Invoices As InvoiceDataTable
    Public Property Invoices() As InvoiceDataTable
        Get
            If _Invoices Is Nothing Then

                _Invoices = GetInvoices()
                ' As with Bills, the freshly loaded rows are marked Unchanged so later edits are
                ' the only pending changes.
                _Invoices.AcceptChanges()
            End If
            Return _Invoices
        End Get
        Set(ByVal Value As InvoiceDataTable)
            _Invoices = Value
        End Set
    End Property
    ''' <summary>
    ''' Classes cache; InitializeQB and ReloadQBData both clear it so a company-file change reloads
    ''' the class list.
    ''' </summary>
    Private _ClassList As VelvoTix.CommonClasses.CommonTables.ClassesDataTable

    Public Property ClassList As VelvoTix.CommonClasses.CommonTables.ClassesDataTable
        Get
            If _ClassList Is Nothing Then

                _ClassList = GetClasses()
            End If
            Return _ClassList
        End Get
        Set(ByVal Value As VelvoTix.CommonClasses.CommonTables.ClassesDataTable)
            _ClassList = Value
        End Set
    End Property
    ''' <summary>
    ''' Accounts cache used by ConvertAcctNbr to turn account numbers into full names.
    ''' </summary>
    Private _AcctsList As VelvoTix.CommonClasses.CommonTables.AccountsDataTable

    Public Property AcctList() As VelvoTix.CommonClasses.CommonTables.AccountsDataTable
        Get
            If _AcctsList Is Nothing Then
                ' GetAllAccounts returns Nothing when the provider call fails, which leaves the
                ' field empty, so every later read retries the load instead of caching the
                ' failure.
                _AcctsList = GetAllAccounts()

            End If
            Return _AcctsList
        End Get
        Set(ByVal Value As VelvoTix.CommonClasses.CommonTables.AccountsDataTable)
            _AcctsList = Value
        End Set
    End Property

    ''' <summary>
    ''' Bank accounts only, loaded separately from the full account list and cleared by
    ''' ReloadQBData.
    ''' </summary>
    Private _BankAcctList As VelvoTix.CommonClasses.CommonTables.AccountsDataTable
    Public Property BankAcctList() As VelvoTix.CommonClasses.CommonTables.AccountsDataTable
        Get
            If _BankAcctList Is Nothing Then

                _BankAcctList = GetBankAccts()
            End If
            Return _BankAcctList
        End Get
        Set(ByVal Value As VelvoTix.CommonClasses.CommonTables.AccountsDataTable)
            _BankAcctList = Value
        End Set
    End Property
    ''' <summary>
    ''' Combined payee list; AddVendor and AddCustomer append rows to this cached table so new names
    ''' appear in the lists without reloading from the provider.
    ''' </summary>
    Private _PayeeList As CommonTables.ComboDisplayDataTable
    Public Property PayeeList As VelvoTix.CommonClasses.CommonTables.ComboDisplayDataTable
        Get
            If _PayeeList Is Nothing Then
                _PayeeList = LoadPayeesCustomers()
            End If
            Return _PayeeList
        End Get
        Set(ByVal Value As VelvoTix.CommonClasses.CommonTables.ComboDisplayDataTable)
            _PayeeList = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared view over PayeeList; ConvertAcctNbr and CheckAndAddPayee overwrite its RowFilter, so
    ''' whatever reads it afterwards sees the last filter applied. It is cleared together with
    ''' PayeeList so it never points at a discarded table.
    ''' </summary>
    Private _dvPayees As DataView
    Public Property dvPayees() As DataView
        Get
            If _dvPayees Is Nothing Then
                ' The view is built over the PayeeList property, so reading dvPayees first also
                ' triggers the payee load.
                _dvPayees = New DataView(PayeeList)
            End If
            Return _dvPayees
        End Get
        Set(ByVal Value As DataView)
            _dvPayees = Value
        End Set
    End Property

    ''' <summary>
    ''' Customers cache; GetCustomersJobs writes through this property's setter, so the load path
    ''' assigns the field twice with the same table.
    ''' </summary>
    Private _CustomerList As VelvoTix.CommonClasses.CommonTables.CustomersDataTable
    Public Property CustomerList As VelvoTix.CommonClasses.CommonTables.CustomersDataTable
        Get
            If _CustomerList Is Nothing Then

                _CustomerList = GetCustomersJobs()
            End If
            Return _CustomerList
        End Get
        Set(ByVal Value As VelvoTix.CommonClasses.CommonTables.CustomersDataTable)
            _CustomerList = Value
        End Set
    End Property
    ''' <summary>
    ''' Transaction-type list; unlike the table caches it is not cleared by ReloadQBData, so it
    ''' keeps the first list loaded for the process lifetime unless a caller assigns it.
    ''' </summary>
    Private _TranTypes As ArrayList
    Public Property TranTypes As ArrayList
        Get
            If _TranTypes Is Nothing Then

                _TranTypes = GetTranTypes()
            End If
            Return _TranTypes
        End Get
        Set(ByVal Value As ArrayList)
            _TranTypes = Value
        End Set
    End Property

    ''' <summary>
    ''' Vendors cache, also used by GetPrefillAccount and the vendor-number payee substitution in
    ''' InitializeBankAcctImport; ImportVendors clears it after a bulk import.
    ''' </summary>
    Private _VendorList As VelvoTix.CommonClasses.CommonTables.VendorsDataTable
    Public Property VendorList As VelvoTix.CommonClasses.CommonTables.VendorsDataTable
        Get
            If _VendorList Is Nothing Then

                _VendorList = GetVendors()
            End If
            Return _VendorList
        End Get
        Set(ByVal Value As VelvoTix.CommonClasses.CommonTables.VendorsDataTable)
            _VendorList = Value
        End Set
    End Property
    ''' <summary>
    ''' No lazy load here; the value is Nothing until InitializeConfigSettings runs, and code such
    ''' as CheckforQBMatch and InitializeBankAcctImport dereferences it.
    ''' </summary>
    Public Property CurrentSettings() As ImportSettingsRow
        Get
            Return _CurrentSettings
        End Get
        Set(ByVal Value As ImportSettingsRow)
            _CurrentSettings = Value
        End Set
    End Property

    ''' <summary>
    ''' Reload the data after changing the company file.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReloadQBData() As Boolean

        ' Drops every cached table and the payee view, then asks each form to reset its own
        ' copies, so the next property read reloads from the currently open company file. The
        ' transaction-type list and the settings row are kept. No value is assigned, so the
        ' function returns the default False.
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        ' clear stored data
        _AcctsList = Nothing
        _BankAcctList = Nothing
        _Bills = Nothing
        _ClassList = Nothing
        _CustomerList = Nothing
        _Invoices = Nothing
        _PayeeList = Nothing
        _VendorList = Nothing
        _UndepositedFunds = Nothing
        _dvPayees = Nothing
        ' Application.DoEvents after each form reset lets pending window messages run between the
        ' resets, so the UI stays responsive while each form rebinds.
        fmAccountSel.ResetQBData()
        Application.DoEvents()
        fmAcctImport.ResetQBData()
        Application.DoEvents()
        fmAliases.ResetQBData()
        Application.DoEvents()
        fmBill.ResetQBData()
        Application.DoEvents()
        fmInvoice.ResetQBData()
        Application.DoEvents()
        fmPreferences.ResetQBData()
        Application.DoEvents()
        fmUndepositedFunds.ResetQBData()
        Application.DoEvents()
        fmAddAlias.ResetQBData()
        Application.DoEvents()

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
    End Function


    ''' <summary>
    ''' Initialize the accounting software.
    ''' </summary>
    ''' <param name="configid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InitializeQB(configid As Integer) As Boolean

        ' Works in two phases. The first reads the company-file list, and if this configid has no
        ' entry, builds one (through a dialog or from registration details), connects once to
        ' authorise access, and saves the new entry. The second takes the entry for configid,
        ' creates the provider if none exists, begins a session and records the version. Only the
        ' dialog-cancel path returns a value explicitly; every other outcome either falls through
        ' or throws.
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim row As CommonTables.CompanyFilesRow = Nothing
        Dim SoftView As New DataView
        Dim startupok As Boolean = True
        Try
            ' The company-file list is re-read from the shared data path on every call, so edits
            ' made by other processes are picked up; providers are told to keep their tokens in
            ' the same folder.
            StartUp.GQBCompaniesFile = VelvoTix.CommonClasses.Configuration.ReadQBSettings(My.Settings.SharedDataPath)
            AcctingBaseClass.AcctSoftBaseClass.TokenLocation = My.Settings.SharedDataPath
            SoftView = New DataView(StartUp.GQBCompaniesFile)
            ' configid is an Integer, so the filter needs no quoting; SoftView stays bound to the
            ' live table, which matters in the second phase.
            SoftView.RowFilter = "ConfigID= " & configid.ToString
            ' clear stored data
            _AcctsList = Nothing
            ' Only four caches are cleared here; bills, invoices, vendors and the rest survive
            ' until ReloadQBData.
            _ClassList = Nothing
            _PayeeList = Nothing
            _CustomerList = Nothing

            ' An empty view means a configuration exists but no accounting company file has been
            ' recorded for it yet.
            If SoftView.Count = 0 Then
                ' We've created a configuration but have no qb info yet.
                Dim newrow As CommonTables.CompanyFilesRow = StartUp.GQBCompaniesFile.NewCompanyFilesRow
                ' When other company entries already exist the user must choose the file in a
                ' dialog; otherwise the new row is filled from the business registration and the
                ' application-wide version, year and country.
                If StartUp.GQBCompaniesFile.Rows.Count > 0 Then
                    ' multiple QB add to file
                    Using QBinput As New QBClass5.AddModQBFile
                        QBinput.ShowDialog()
                        ' Cancelling the file dialog returns False before anything is written,
                        ' leaving the settings file unchanged.
                        If QBinput.DialogResult = Windows.Forms.DialogResult.Cancel Then
                            Return False
                        Else
                            ' add new line to settings file
                            Dim conntkt As String = "", installid As String = ""
                            ' GetData fills the new row's fields through ByRef arguments; the
                            ' connection ticket and install id it also returns are not stored.
                            QBinput.GetData(newrow.CompanyName, newrow.Description, newrow.FullFileName, newrow.Version, newrow.Year, conntkt, installid)
                            newrow.Country = StartUp._AcctingSoftwareCountry
                        End If
                    End Using
                Else
                    ' first QB record
                    newrow.CompanyName = StartUp.GRegConfig.BusRegInfo.BusinessName
                    ' For the first entry, the description simply repeats the business name.
                    newrow.Description = StartUp.GRegConfig.BusRegInfo.BusinessName
                    newrow.Country = StartUp._AcctingSoftwareCountry
                    newrow.Version = StartUp._AcctingSoftwareVersion
                    newrow.Year = StartUp._AcctingSoftwareYear
                End If

                ' connects to new file
                If newrow.Version.Equals("QuickBooks Online Edition") Then
                    ' The online edition is detected by an exact Equals here, while the second
                    ' phase uses Contains on the stored version.
                    Logger.log.Debug("companyfile" & newrow.Version)

                    Dim result As DialogResult = MessageBox.Show("We are about to access QuickBooks Online Edition.  Please follow the prompts and complete the registration of the product with QuickBooks Online.", "Information", MessageBoxButtons.OKCancel)
                    If result = Windows.Forms.DialogResult.OK Then
                        Try
                            ' Constructing the online provider runs the registration prompts; the
                            ' instance itself is not kept, since the second phase builds its own.
                            ' On failure the product's stored online registration is cleared, and
                            ' the exception goes on to the outer handler, which logs it and throws
                            ' it again.
                            Dim QBOProvider As AcctingBaseClass.AcctSoftBaseClass = New QuickBooksOnline.QBOProviderOAuth2(configid)
                        Catch ex As Exception

                            ' we could not connect to the online app.
                            ClearQBOERegistry(My.Application.Info.ProductName)
                            Throw
                        End Try

                    Else
                        ' Declining the prompt throws instead of returning False, so
                        ' InitializeSettings and its callers see an exception rather than a
                        ' result.
                        Throw New Exception("User aborted QuickBooks access")
                    End If

                Else

                    ' Desktop path: the user is told to open the company file as an administrator
                    ' and grant permanent access before the first session is started.
                    Dim QB_accesstext As String = "We are about to access QuickBooks.  Please ensure the following: " & vbCrLf & vbCrLf &
                        "1. QuickBooks is open. " & vbCrLf & vbCrLf &
                        "2. A QuickBooks company file is open with a user who has administrator privileges." & vbCrLf & vbCrLf &
                        "3. When QuickBooks prompts to allow access select 'Yes, whenever this QuickBooks company file is open.'  "
                    Dim result As DialogResult = MessageBox.Show(QB_accesstext, "Information", MessageBoxButtons.OKCancel)
                    If result = Windows.Forms.DialogResult.OK Then
                        ' begin session
                        Try
                            Application.DoEvents()
                            ' The factory here uses the application-wide version, year and
                            ' country, not the values on the new row; the session is opened only
                            ' to obtain access and the object is discarded afterwards.
                            Dim QBFactory As AcctingBaseClass.AcctSoftBaseClass = AcctSoftFactory.AcctSoftFactory.GetAcctSoftFactory(My.Application.Info.ProductName, _AcctingSoftwareVersion, _AcctingSoftwareYear, _AcctingSoftwareCountry)
                            Application.DoEvents()
                            QBFactory.BeginSession()
                            Application.DoEvents()
                        Catch ex As Exception
                            ' The error page gets the VB error number and the message cut to at
                            ' most 1500 characters, so a 2000-character message is sent as its
                            ' first 1500 characters.
                            webQBError.SetURL(Err.Number.ToString, ex.Message.Substring(0, CommonFunctions.min(ex.Message.Length, 1500)))
                            ' OK on the error page gives exactly one retry; a second failure shows
                            ' a closing notice and throws again, and any other answer throws the
                            ' original exception.
                            If webQBError.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                Try
                                    Dim QBFactory As AcctingBaseClass.AcctSoftBaseClass = AcctSoftFactory.AcctSoftFactory.GetAcctSoftFactory(My.Application.Info.ProductName, _AcctingSoftwareVersion, _AcctingSoftwareYear, _AcctingSoftwareCountry)
                                    Application.DoEvents()
                                    QBFactory.BeginSession()
                                    Application.DoEvents()
                                Catch ex2 As Exception
                                    MessageBox.Show("There was another error accessing QuickBooks.  eZ Account Import is closing.")
                                    Throw
                                End Try
                            Else
                                Throw
                            End If
                        End Try
                    Else
                        Throw New Exception("User aborted QuickBooks access")
                    End If

                End If
                ' The row is added and saved only after a connection has succeeded, then the data
                ' mapper's description for this configuration is set to the company name.
                newrow.ConfigID = configid
                StartUp.GQBCompaniesFile.AddCompanyFilesRow(newrow)

                VelvoTix.CommonClasses.Configuration.SaveQBSettings(My.Settings.SharedDataPath, StartUp.GQBCompaniesFile)
                StartUp.GDataMapper.UpdateDescription(configid, newrow.CompanyName)
            End If


        Catch ex As Exception
            ' Any failure in the first phase is logged with the configid and thrown again, so the
            ' second phase never runs after an error.
            Logger.log.Error("Error initalizing configuration: " & configid.ToString & " Exception: " & ex.Message)
            Throw ex
        End Try


        ' SoftView still filters the live table by configid, so a row added in the first phase now
        ' appears at position 0 and is picked up here.
        Try

            ' get first row     
            Dim Rowview As DataRowView = SoftView(0)

            row = Rowview.Row

            ' An existing provider is reused as is, so calling this again for another configid
            ' keeps the old connection unless CloseAcctSoftware set the field to Nothing first.
            If GAcctSoftProvider Is Nothing Then
                ' Contains rather than Equals selects the online provider here, so any version
                ' text that includes the online edition name goes this way.
                If row.Version.Contains("QuickBooks Online Edition") Then

                    GAcctSoftProvider = New QuickBooksOnline.QBOProviderOAuth2(configid)

                Else
                    GAcctSoftProvider = AcctSoftFactory.AcctSoftFactory.GetAcctSoftFactory(My.Application.Info.ProductName, row.Version, row.Year, row.Country)
                End If
            End If

            ' The session is started even when the provider was reused, so BeginSession must
            ' tolerate being called on an already opened provider.
            GAcctSoftProvider.BeginSession()
            Dim CLasses As CommonTables.ClassesDataTable = _ClassList
            Dim accounts As CommonTables.AccountsDataTable = _AcctsList
            Dim customers As CommonTables.CustomersDataTable = _CustomerList

            ' QBVersion is set only after the session has started.
            QBVersion = row.Version

        Catch ex As Exception
            ' On failure the error page is shown; OK replaces the provider with one built from the
            ' application-wide version settings and tries once more, and any other answer throws
            ' the original exception.
            webQBError.SetURL(Err.Number.ToString, ex.Message.Substring(0, CommonFunctions.min(ex.Message.Length, 1500)))
            If webQBError.ShowDialog() = Windows.Forms.DialogResult.OK Then

                GAcctSoftProvider = AcctSoftFactory.AcctSoftFactory.GetAcctSoftFactory(My.Application.Info.ProductName, _AcctingSoftwareVersion, _AcctingSoftwareYear, _AcctingSoftwareCountry)
                Application.DoEvents()
                Try
                    GAcctSoftProvider.BeginSession()
                Catch ex2 As Exception
                    ' A failed retry is logged, reported to the user and thrown again, so the
                    ' caller never sees a half-opened provider reported as success.
                    QBClass8.Common.log.Error("Error on retry of access.", ex2)
                    MessageBox.Show("QuickBooks connection failed. Please contact support.", "QuickBooks Connection Error")
                    Throw
                End Try
                Dim CLasses As CommonTables.ClassesDataTable = _ClassList
                Dim accounts As CommonTables.AccountsDataTable = _AcctsList
                Dim customers As CommonTables.CustomersDataTable = _CustomerList

                QBVersion = row.Version

                Application.DoEvents()
            Else
                Throw
            End If
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
    End Function

    ''' <summary>
    ''' Initializes config settings
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitializeConfigSettings(configid As Integer)
        ' Finds the import-settings row for configid. Exactly one match is used as is; zero or
        ' several matches cause a default row to be appended and saved; a missing settings file
        ' creates a new table with one default row. Other errors are logged and thrown again.
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim iview As DataView
        Try
            ' The settings file is re-read from the shared path on every call, replacing
            ' StartUp.GSettingsFile.
            StartUp.GSettingsFile = VelvoTix.CommonClasses.Configuration.ReadImportSettings(My.Settings.SharedDataPath)
            iview = New DataView(StartUp.GSettingsFile)
            iview.RowFilter = "ConfigID = " & configid.ToString

            ' Only a count of exactly 1 counts as found; with duplicate rows a new default row is
            ' added as well.
            If iview.Count = 1 Then
                _CurrentSettings = DirectCast(iview.Item(0).Row, ImportSettingsRow)
            Else
                ' Defaults: MatchRange "21" days either side, reference-number matching on, other
                ' match fields off, CleaingStatus "1", which SetClearStatus maps to Pending.
                Dim newrow As ImportSettingsRow = StartUp.GSettingsFile.NewImportSettingsRow
                newrow.ConfigID = configid
                newrow.QIFFormat = "0"
                newrow.MatchRange = "21"
                newrow.CleaingStatus = "1"
                newrow.ShowAcctNbr = False
                newrow.ShowClasses = False
                newrow.ShowCustomers = False
                newrow.AutoApplyPayment = True
                newrow.MatchRefNo = True
                newrow.MatchAccount = False
                newrow.MatchMemo = False
                newrow.MatchPayee = False
                newrow.ClearMatched = False

                ' VAT handling is switched on for every accounting-software country except "US".
                If _AcctingSoftwareCountry.Equals("US") Then
                    newrow.UseVAT = False
                Else
                    newrow.UseVAT = True
                End If
                StartUp.GSettingsFile.AddImportSettingsRow(newrow)
                ' Index of the row just appended, taken as the last row of the table.
                _CurrentSettingsIndex = StartUp.GSettingsFile.Rows.Count - 1
                VelvoTix.CommonClasses.Configuration.SaveImportSettings(My.Settings.SharedDataPath, StartUp.GSettingsFile)
                ' After saving, the view is rebuilt and its first row with this ConfigID becomes
                ' the current settings.
                iview = New DataView(StartUp.GSettingsFile)
                iview.RowFilter = "ConfigID = " & configid.ToString
                _CurrentSettings = DirectCast(iview.Item(0).Row, ImportSettingsRow)
            End If


        Catch ex As IO.FileNotFoundException
            ' First run: no settings file exists yet, so a new table is built with one default row
            ' and written out.
            Logger.log.Info("Initializing the settings file for the first time")
            StartUp.GSettingsFile = New ImportSettingsDataTable()
            Dim newrow As ImportSettingsRow = StartUp.GSettingsFile.NewImportSettingsRow
            newrow.ConfigID = configid
            newrow.QIFFormat = "0"
            newrow.MatchRange = "21"
            ' This path stores "Pending" instead of "1"; SetClearStatus maps both strings to the
            ' same Pending status.
            newrow.CleaingStatus = "Pending"
            newrow.ShowAcctNbr = False
            newrow.ShowClasses = False
            newrow.ShowCustomers = False
            newrow.AutoApplyPayment = True
            newrow.MatchRefNo = True
            newrow.MatchAccount = False
            newrow.MatchMemo = False
            newrow.MatchPayee = False
            newrow.ClearMatched = False

            If _AcctingSoftwareCountry.Equals("US") Then
                newrow.UseVAT = False
            Else
                newrow.UseVAT = True
            End If
            ' The view is created before the row is added; because a DataView tracks the live
            ' table, Item(0) still finds the new row after AddImportSettingsRow.
            iview = New DataView(StartUp.GSettingsFile)
            iview.RowFilter = "ConfigID = " & configid.ToString
            StartUp.GSettingsFile.AddImportSettingsRow(newrow)
            VelvoTix.CommonClasses.Configuration.SaveImportSettings(My.Settings.SharedDataPath, StartUp.GSettingsFile)
            _CurrentSettings = DirectCast(iview.Item(0).Row, ImportSettingsRow)

        Catch ex As Exception
            ' Other errors are logged and passed on to the caller.
            Logger.log.Error("Error initializing configuration settings.", ex)
            ' Only the file-not-found case is recovered from; every other exception reaches
            ' InitializeSettings.
            Throw
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)

    End Sub


    Public Sub InitializeSettings(configid As Integer)
        ' Order matters: the provider is opened first, then the settings row is loaded. The
        ' Boolean from InitializeQB is not checked, so a cancelled file dialog still goes on to
        ' load settings.
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Try
            Dim retval As Boolean = InitializeQB(configid)

            Dim retval2 As Boolean = True

            InitializeConfigSettings(configid)

        Catch ex As Exception
            ' Failures from either step are logged once more and thrown again to the caller.
            QBClass8.Common.log.Error("Error thrown initializing application", ex)
            Throw
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
    End Sub

    Public Sub SaveConfigSettings()


        Return

    End Sub



    ''' <summary>
    ''' Reads the transactions to be imported and gets any transactions from QB for comparison.
    ''' </summary>
    ''' <param name="iFileName"></param>
    ''' <param name="iQBAcctName"></param>
    ''' <param name="oImportTransactions"></param>
    ''' <param name="oQBAcctTransactions"></param>
    ''' <param name="oStartDate"></param>
    ''' <param name="oEndDate"></param>
    ''' <param name="csvexcelfileformat"></param>
    ''' <remarks></remarks>
    Public Sub InitializeBankAcctImport(iFileName As String, iQBAcctName As String, ByRef oImportTransactions As CommonTables.BankTransactionsDataTable,
                                        ByRef oQBAcctTransactions As CommonTables.BankTransactionsDataTable,
                                        ByRef oStartDate As Date, ByRef oEndDate As Date, csvexcelfileformat As String)
        ' Reads the statement file, maps payees and accounts, fetches provider transactions for
        ' comparison, and applies saved aliases and a default reference number. The file rows come
        ' back in oImportTransactions, the provider rows in oQBAcctTransactions, and
        ' oStartDate/oEndDate receive the file's own date span, not the widened query window.
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Try

            GMatchNbr = 0
            GImportNbr = 0
            GTransactionNbr = 0
            ' A new import provider for every file, configured from the user settings for account
            ' and payee handling.
            GImportProvider = New BankAccountTransactions
            GImportProvider.UseAccount = My.Settings.UseAccount
            GImportProvider.UsePayee = My.Settings.UsePayee

            ' The extension is lowercased, so "Stmt.CSV" gives ".csv". Spreadsheet and CSV files
            ' are read with the mapping file named by csvexcelfileformat; anything else goes
            ' through the generic reader with the saved QIF format and the de-duplication setting.
            Dim fileext As String = System.IO.Path.GetExtension(iFileName).ToLower

            If fileext.Equals(".xlsx") Or fileext.Equals(".csv") Or fileext.Equals(".xls") Then

                GImportProvider.ReadBankData(iQBAcctName, iFileName, csvexcelfileformat)
            Else
                GImportProvider.ReadData(iQBAcctName, iFileName, CommonStructs.ImportType.Bank, CurrentSettings.QIFFormat, csvexcelfileformat, My.Settings.DeDup)
            End If

            oImportTransactions = GImportProvider.GetBankTran_TB
            Dim vview As New DataView(VendorList)
            Dim customerview As DataView
            'check import if there are listname matches
            If (IO.File.Exists(csvexcelfileformat.Replace(".zsi", ".zsi_vendor"))) Then


                ' Runs only when a file named like the mapping file with ".zsi" replaced by
                ' ".zsi_vendor" exists, e.g. "bank.zsi" and "bank.zsi_vendor": each non-empty
                ' payee is treated as a vendor account number and replaced by the first vendor
                ' Name whose AccountNumber equals it.
                For Each oRow As BankTransactionsRow In oImportTransactions
                    If Not String.IsNullOrEmpty(oRow.Payee) Then
                        vview.RowFilter = "AccountNumber like '" & FilterSafeString(oRow.Payee) & "'"
                        If vview.Count > 0 Then
                            oRow.Payee = vview.Item(0)("Name")
                        End If
                    End If

                Next
            End If

            ' The same vendor-number substitution runs again here whether or not the vendor file
            ' exists; payees that match no vendor account number are left unchanged.
            For Each oRow As BankTransactionsRow In oImportTransactions
                If Not String.IsNullOrEmpty(oRow.Payee) Then
                    ' LIKE with no wildcard characters behaves as an equality test, and
                    ' FilterSafeString is applied before the payee is put inside the quoted filter
                    ' literal.
                    vview.RowFilter = "AccountNumber like '" & FilterSafeString(oRow.Payee) & "'"
                    If vview.Count > 0 Then
                        oRow.Payee = vview.Item(0)("Name")
                    End If
                End If

            Next

            ' With a ".zsi_customer" file present, payees are swapped for customer names, but only
            ' when exactly one customer has that account number, whereas the vendor pass takes the
            ' first of several matches.
            If (IO.File.Exists(csvexcelfileformat.Replace(".zsi", ".zsi_customer"))) Then
                customerview = New DataView(CustomerList)

                For Each rest As BankTransactionsRow In oImportTransactions
                    customerview.RowFilter = "AccountNumber like '" & FilterSafeString(rest.Payee) & "'"
                    If customerview.Count = 1 Then rest.Payee = customerview(0)("Name")
                Next
            End If

            ' An empty file is reported by throwing EmptyFileException after the mapping passes;
            ' its catch below logs it and throws it again.
            If oImportTransactions.Rows.Count = 0 Then
                Throw New BankAccount.BankAcctCommon.EmptyFileException
            End If

            ' convert account number to qb account name
            ConvertAcctNbr(oImportTransactions)

            ' After ConvertAcctNbr has rewritten accounts and payees, the number of rows to import
            ' is recorded.
            GTransactionNbr = oImportTransactions.Count
            GImportNbr = 0
            'set default match range for QB transactions
            'get QB transactions before each part of the process so downloaded data is not holding locks in QuickBooks

            ' getting qb transactions
            Dim myenddate As Date
            Dim mystartdate As Date
            ' The query window is the file's date span widened by QBPrevDays on both sides, while
            ' oStartDate/oEndDate keep the unwidened dates.
            myenddate = GImportProvider.GetEndDate

            oEndDate = GImportProvider.GetEndDate

            ' A blank QBPrevDays is replaced by "30" on the in-memory settings row only. Example:
            ' a file spanning 1 March to 31 March with 30 days queries 30 January to 30 April.
            If String.IsNullOrEmpty(CurrentSettings.QBPrevDays) Then
                CurrentSettings.QBPrevDays = "30"
            End If
            myenddate = myenddate.AddDays(Double.Parse(CurrentSettings.QBPrevDays))

            mystartdate = GImportProvider.GetStartDate

            oStartDate = GImportProvider.GetStartDate
            mystartdate = mystartdate.AddDays(-Double.Parse(CurrentSettings.QBPrevDays))
            ' Provider transactions are read for the same account name as the import, over the
            ' widened window.
            oQBAcctTransactions = GAcctSoftProvider.GetBankTrans(iQBAcctName, mystartdate, myenddate)

            ' flip any amounts
            For Each row As BankTransactionsRow In oQBAcctTransactions
                ' Provider checks stored with a positive amount are negated so they share the sign
                ' of imported withdrawals; a check of 50.00 becomes -50.00, which CheckforQBMatch
                ' needs because it compares amounts exactly.
                If row.Amount > 0 And row.TranType = "Check" Then row.Amount = -row.Amount
            Next

            'match saved transactions
            MatchSavedTransactions(oImportTransactions)

            ' Rows with no reference number get the configured default, and AcceptChanges then
            ' marks all rows Unchanged so the default does not count as a user edit.
            If Not String.IsNullOrEmpty(CurrentSettings.DefaultRefNo) Then
                ' apply default ref no to records without refno and default ref no is set.
                For Each row As BankTransactionsRow In oImportTransactions
                    If String.IsNullOrEmpty(row.RefNo) Then row.RefNo = CurrentSettings.DefaultRefNo
                Next
                oImportTransactions.AcceptChanges()
            End If

        Catch ex As BankAcctCommon.EmptyFileException
            ' Both catch blocks log under the method name and throw again, so the caller decides
            ' how to report an empty file versus other failures.
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        End Try


        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
    End Sub

    Public Function GetQBTransactions(iQBAcctName As String, startDate As Date, enddate As Date) As BankTransactionsDataTable


        Dim oQBAcctTransactions As BankTransactionsDataTable
        ' Same fetch and check sign flip as in InitializeBankAcctImport, for a caller-supplied
        ' date range with no widening.
        oQBAcctTransactions = GAcctSoftProvider.GetBankTrans(iQBAcctName, startDate, enddate)

        ' flip any amounts
        For Each row As BankTransactionsRow In oQBAcctTransactions
            If row.Amount > 0 And row.TranType = "Check" Then row.Amount = -row.Amount
        Next
        Return oQBAcctTransactions
    End Function


    ''' <summary>
    ''' Sets the clear status on the bank transaction in the accounting software
    ''' </summary>
    ''' <param name="iTranID"></param>
    ''' <param name="iClearStat"></param>
    ''' <remarks></remarks>
    Public Sub SetClearStatus(iTranID As String, iClearStat As String)
        ' Translates the stored clearing text into the provider enum and applies it. Provider
        ' errors are only logged, so the caller cannot tell whether the status was set.
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim ClearStatus As AcctingBaseClass.AcctSoftCommon.ClearStatus

        ' "Pending" or "1" gives Pending and "Cleared" or "2" gives Cleared; any other text,
        ' including an empty string, gives PendingCleared.
        If iClearStat.Equals("Pending") Or iClearStat.Equals("1") Then
            ClearStatus = AcctingBaseClass.AcctSoftCommon.ClearStatus.Pending
        ElseIf iClearStat.Equals("Cleared") Or iClearStat.Equals("2") Then
            ClearStatus = AcctingBaseClass.AcctSoftCommon.ClearStatus.Cleared
        Else
            ClearStatus = AcctingBaseClass.AcctSoftCommon.ClearStatus.PendingCleared
        End If
        Try
            GAcctSoftProvider.SetClearStatus(iTranID, ClearStatus)
        Catch ex As Exception
            Logger.log.Error("Error setting clearing status.", ex)
        End Try

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' Closes the application including the link to the acounting software
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CloseApplication()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        ' The session is ended and the provider disposed before the application is told to exit;
        ' unlike CloseAcctSoftware, the field is not set to Nothing.
        If Not GAcctSoftProvider Is Nothing Then
            GAcctSoftProvider.EndSession()
            GAcctSoftProvider.Dispose()
        End If
        ' Application.Exit asks the message loops to close and then returns, so the exit log line
        ' below still runs.
        System.Windows.Forms.Application.Exit()
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return
    End Sub

    ''' <summary>
    ''' Apply matching templates to payee, account, class, and customer
    ''' </summary>
    ''' <param name="transactions"></param>
    ''' <remarks></remarks>
    Public Sub MatchSavedTransactions(ByRef transactions As CommonTables.BankTransactionsDataTable)
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Try


            If Not transactions Is Nothing Or transactions.Count > 0 Then
                ' The mapper applies saved aliases using the settings defaults for payee, expense
                ' account, income account and class, and the ShowClasses flag.
                GDataMapper.MatchTransactions(transactions, CurrentSettings.DefaultPayee, CurrentSettings.DefaultAccount, _
                             CurrentSettings.DefaultIncAccount, CurrentSettings.DefaultClass, CurrentSettings.ShowClasses)
            End If


        Catch ex As Exception
            ' Errors are logged and not thrown again, so the import goes on with rows left as they
            ' were read.
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)

        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)

    End Sub

    ''' <summary>
    ''' Get a list of bank accounts from the accounting software
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetBankAccts() As CommonTables.AccountsDataTable
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim oBankAcctList As CommonTables.AccountsDataTable

        ' No error handling: provider exceptions reach whoever first read BankAcctList.
        oBankAcctList = GAcctSoftProvider.GetBankAccts()
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return oBankAcctList
    End Function

    ''' <summary>
    '''  get a list of Accounting software vendors
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetVendors() As CommonTables.VendorsDataTable
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        Dim iVendors As CommonTables.VendorsDataTable
        ' As with bank accounts, a provider failure propagates to the VendorList reader.
        iVendors = GAcctSoftProvider.GetVendors()
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return iVendors

    End Function

    ''' <summary>
    ''' Get an array list of various transaction types
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetTranTypes() As ArrayList
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        Dim iTypes As ArrayList

        ' The list of bank transaction types comes directly from the provider; TranTypes caches
        ' it.
        iTypes = GAcctSoftProvider.GetBankTransTypes
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return iTypes

    End Function
    ''' <summary>
    ''' Get list of accounts from accounting software
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetAllAccounts() As AccountsDataTable

        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        Dim iAccountsList As CommonTables.AccountsDataTable

        Try
            ' A failure is logged and turned into Nothing rather than thrown, so the AcctList
            ' cache stays empty and later reads try again.
            iAccountsList = GAcctSoftProvider.GetAllAccounts
        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            iAccountsList = Nothing
        End Try

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return iAccountsList
    End Function

    ''' <summary>
    ''' Get list of undeposited funds from accounting software
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetUndepositedFunds() As CommonTables.BankTransactionsDataTable
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim UDFundsList As BankTransactionsDataTable
        Try
            ' Payments waiting to be deposited; failures are logged and thrown again to the
            ' UndepositedFunds reader.
            UDFundsList = GAcctSoftProvider.GetPaymentsToDeposit
        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return UDFundsList
    End Function

    ''' <summary>
    ''' Get list of Payess and Customers from accounting software
    ''' </summary>
    ''' <remarks></remarks>
    Public Function LoadPayeesCustomers() As ComboDisplayDataTable
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim iPayees As CommonTables.ComboDisplayDataTable

        Try
            ' The combined payee list for vendors and customers comes from the provider's
            ' check-payee query; new rows are appended later by AddVendor (category "Vendors") and
            ' AddCustomer (category "Customers").
            iPayees = GAcctSoftProvider.GetCheckPayees
        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return iPayees

    End Function

    ''' <summary>
    ''' Get Company information (e.g. name, contact person) from accounting software
    ''' </summary>
    ''' <param name="oBusRegInfo"></param>
    ''' <param name="oAddr"></param>
    ''' <remarks></remarks>
    Public Sub GetQBCompanyInfo(ByRef oBusRegInfo As BusinessRegInfo, ByRef oAddr As Address)
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        ' Both arguments are filled by the provider through ByRef; there is no error handling
        ' here.
        GAcctSoftProvider.GetCompanyInfo(oBusRegInfo, oAddr)
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return

    End Sub

    ''' <summary>
    '''   go to home page of financial institution
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GotoFISite()

        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Try
            ' Process.Start on a URL opens it with the system's default handler; a failure is
            ' logged and the user is shown the name and address that could not be opened.
            System.Diagnostics.Process.Start(AppConfig.GFIConfig.FIURL)
        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            MessageBox.Show("Unable to open link to" & AppConfig.GFIConfig.FIName & "(" & AppConfig.GFIConfig.FIURL & ")", "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return
    End Sub

    ''' <summary>
    ''' Process the demo request
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ProcessDemoRequest(ByRef callingForm As Form)

        ' The remaining demo count is read each time and the demo import counter reset. Zero only
        ' shows a message and leaves the calling form up; any other value, negative included,
        ' hides the form and sets ShowDemo.
        Dim UsesLeft As Integer = _SoftwareKey.DemoUsesLeft(My.Application.Info.ProductName)
        GDemoImportNbr = 0

        If UsesLeft = 0 Then
            MsgBox(My.Resources.NoDemoUsesLeft.Replace("<%ServiceName%>", AppConfig.GAcctImpConfig.ServiceName), MsgBoxStyle.Exclamation, "Error")

        Else
            MsgBox(My.Resources.EnteringDemo & vbCr & vbCr & "You have " & UsesLeft.ToString & " days left.", MsgBoxStyle.Information, "Informational")
            callingForm.Hide()
            ShowDemo = True

        End If

    End Sub

    ''' <summary>
    ''' Checks to see if the product key is valid
    ''' </summary>
    ''' <param name="fspid"></param>
    ''' <param name="businessid"></param>
    ''' <param name="iProductName"></param>
    ''' <param name="iProductVersion"></param>
    ''' <param name="ikey1"></param>
    ''' <param name="ikey2"></param>
    ''' <param name="ikey3"></param>
    ''' <param name="ikey4"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VerifyKeys(fspid As Integer, businessid As Integer, iProductName As String, iProductVersion As String, ikey1 As String, ikey2 As String, ikey3 As String, ikey4 As String) As Boolean

        ' Keys are first checked locally; only keys that pass are then verified with the
        ' registration service against this machine.
        If _SoftwareKey.ValidateKeys( _
            iProductName, ikey1, ikey2, ikey3, ikey4) Then

            Select Case _SoftwareKey.VerifyKeyAndMachine(fspid, businessid, My.Application.Info.ProductName, ikey1, ikey2, ikey3, ikey4)
                ' On Valid, the key is saved under the application's product name, the user is
                ' told, and then it is saved again under the product name that was passed in; any
                ' failure while saving returns False.
                Case RegCommon.wsZSI.SubscriptionStatus.Valid
                    Try
                        _SoftwareKey.SaveSoftwareKey(My.Application.Info.ProductName, ikey1, ikey2, ikey3, ikey4)
                        Dim mystring As String = My.Resources.KeyAccepted.Replace("<%AppName%>", AppConfig.GAcctImpConfig.ServiceName)
                        MsgBox(mystring, MsgBoxStyle.OkOnly, "Informational")
                        _SoftwareKey.SaveSoftwareKey(iProductName, ikey1, ikey2, ikey3, ikey4)
                        Return True
                    Catch ex As Exception
                        Logger.log.Error("Error savings software key.", ex)
                        MsgBox(My.Resources.ErrorRegisteringApp, MsgBoxStyle.Exclamation, "Error")
                        Return False
                    End Try

                ' AlreadyUsed and every other status only show a message with the support contact
                ' and then fall through to End Function, which returns the default False.
                Case RegCommon.wsZSI.SubscriptionStatus.AlreadyUsed
                    Dim mystring As String = My.Resources.KeyUsed.Replace("<%Support%>", AppConfig.GAcctImpConfig.ContactEmail)
                    MsgBox(mystring, MsgBoxStyle.Exclamation, "Error")
                Case Else
                    Dim mystring As String = My.Resources.InvalidMachine4Key.Replace("<%Support%>", AppConfig.GAcctImpConfig.ContactEmail)
                    MsgBox(mystring, MsgBoxStyle.Exclamation, "Error")
            End Select

        Else
            MsgBox(My.Resources.ErrorValidatingKey, MsgBoxStyle.Exclamation, "Error")
            Return False

        End If

    End Function


    ''' <summary>
    ''' brings up a browser window to the purchase now URL
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PurchaseNow()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Try
            ' The product name is appended as a query parameter; if the browser cannot be
            ' launched, the base purchase address is shown so the user can open it by hand.
            System.Diagnostics.Process.Start(AppConfig.GAcctImpConfig.PurchaseURL & "?ProductName=" & System.Windows.Forms.Application.ProductName)
        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            MessageBox.Show("Unable to Display Purchase Now Page. " & vbCr & "Please try again or open your browser and go to the following site:" & vbCr & AppConfig.GAcctImpConfig.PurchaseURL)

        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return
    End Sub


    ''' <summary>
    '''  go to privacy site for financial institution.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GotoFIPrivacySite()

        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Try
            ' Same pattern as GotoFISite, using the privacy address.
            System.Diagnostics.Process.Start(AppConfig.GFIConfig.FIPrivacyURL)
        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            MessageBox.Show("Unable to open link to privacy policy on " & AppConfig.GFIConfig.FIName & "'s web site.", "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return
    End Sub


    ''' <summary>
    ''' go to site for the developers of eZ Account Import
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GotoZSISite()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Try
            ' Opens the same FIURL address as GotoFISite.
            System.Diagnostics.Process.Start(AppConfig.GFIConfig.FIURL)
        Catch ex As Exception
            MessageBox.Show("Unable to open link to " & AppConfig.GFIConfig.FIURL)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return
    End Sub


    ''' <summary>
    ''' Adds new record to accounting software
    ''' </summary>
    ''' <param name="iBankTrans"></param>
    ''' <param name="VATIncluded"></param>
    ''' <remarks></remarks>
    Public Sub ImportBankTransactions(ByRef iBankTrans As BankTransactionsRow, ByVal VATIncluded As Boolean)
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        ' Passes the row and the VAT flag to the provider; no error handling, so insert failures
        ' reach the caller.
        GAcctSoftProvider.InsertBankTransaction(iBankTrans, VATIncluded)
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)

    End Sub

    ''' <summary>
    ''' Checks to see if the record exists in accounting software 
    ''' </summary>
    ''' <param name="oBankTran"></param>
    ''' <param name="iQBAcctTransactions"></param>
    ''' <returns></returns>
    ''' <remarks>marks the records as matched or unmatched and returns true if matched</remarks>
    Public Function CheckforQBMatch(ByRef oBankTran As BankTransactionsRow, ByVal iQBAcctTransactions As BankTransactionsDataTable) As Boolean
        ' Builds a DataView RowFilter from the imported row and the match settings, applies it to
        ' the provider transactions, and sets the row's Status from the number of hits. The amount
        ' must always match exactly; reference number, account, memo, payee and date are added
        ' only when their settings are on.
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim oComparisonView As New DataView(iQBAcctTransactions)
        Dim mycriterai As String = ""
        Dim returnval As Boolean = False
        ' MatchRange is converted from its stored text; with "21" and a TranDate of 10 March the
        ' window is 17 February to 31 March, the end excluded by the < test below.
        Dim rangestart As Date = oBankTran.TranDate.AddDays(-CurrentSettings.MatchRange)
        Dim rangeend As Date = oBankTran.TranDate.AddDays(CurrentSettings.MatchRange)
        ' Exact amount equality, which is why provider checks were given negative signs before
        ' matching.
        mycriterai = "Amount = " & oBankTran.Amount.ToString

        If CurrentSettings.MatchRefNo Then

            ' The reference criterion is added only when the imported row has a reference; an
            ' empty one adds no condition at all.
            If Not String.IsNullOrEmpty(oBankTran.RefNo) Then
                ' Normalising: trim, strip leading zeros, keep the last 11 characters. "
                ' 000123456789012345 " becomes "123456789012345" (15 characters) and then
                ' "56789012345".
                Dim qbrefnbr = oBankTran.RefNo.Trim
                qbrefnbr = qbrefnbr.TrimStart("0"c)
                If qbrefnbr.Length > 11 Then
                    qbrefnbr = qbrefnbr.Substring(qbrefnbr.Length - 11, 11)
                End If



                ' MatchRefNoExactly is compared with the text "True". Exact mode needs the same
                ' reference; otherwise a provider row whose reference is blank, "0", "DEBIT" or
                ' "CREDIT" also qualifies.
                If _CurrentSettings.MatchRefNoExactly.Equals("True") Then
                    mycriterai = mycriterai & " AND (RefNo like '" & FilterSafeString(qbrefnbr) & "')"
                Else
                    mycriterai = mycriterai & " AND (Refno like '' OR RefNo like '0' OR RefNo like 'DEBIT' or RefNo like 'CREDIT' or RefNo like '" & FilterSafeString(qbrefnbr) & "')"
                End If
            End If
        End If
        If CurrentSettings.MatchAccount Then
            ' Only the last colon-separated segment is compared, so "Expenses:Office:Supplies"
            ' must match a provider Account of "Supplies".
            If oBankTran.Account.Contains(":") Then
                Dim Allwords() As String = oBankTran.Account.Trim.Split(":"c)
                mycriterai = mycriterai & " AND (Account like '" & FilterSafeString(Allwords(Allwords.Length - 1)) & "')"
            Else
                mycriterai = mycriterai & " AND (Account like '" & FilterSafeString(oBankTran.Account.Trim) & "')"
            End If
        End If
        ' Memo matching is an exact, trimmed comparison.
        If CurrentSettings.MatchMemo Then
            mycriterai = mycriterai & " AND (Memo like '" & FilterSafeString(oBankTran.Memo.Trim) & "')"
        End If

        ' Payee is compared only for negative amounts, i.e. money going out; deposits ignore the
        ' payee even when the setting is on.
        If CurrentSettings.MatchPayee And Convert.ToDouble(oBankTran.Amount) < 0 Then
            mycriterai = mycriterai & " AND (Payee like '" & FilterSafeString(oBankTran.Payee.Trim) & "')"
        End If
        ' "-1" disables the date test, 0 demands the same date, and any other value uses the range
        ' computed above.
        If CurrentSettings.MatchRange = "-1" Then
        ElseIf CurrentSettings.MatchRange = 0 Then
            mycriterai = mycriterai & " AND (TranDate = '" & oBankTran.TranDate.ToString & "')"
        Else
            mycriterai = mycriterai & " AND (TranDate >= '" & rangestart.ToShortDateString & "' AND " &
                        "TranDate < '" & rangeend.ToShortDateString & "')"
        End If

        oComparisonView.RowFilter = mycriterai
        ' One hit gives "Matched"; several give "Multi-Matched" with the first row of the view;
        ' none give "Unmatched". A row already marked "Imported" keeps its status and the function
        ' returns False.
        Select Case oComparisonView.Count

            Case 1
                If oBankTran.Status <> "Imported" Then
                    oBankTran.Status = "Matched"
                    ' The matched provider TxnID is written to both the match id and the
                    ' accounting id.
                    oBankTran.AcctSoftMatchID = oComparisonView.Item(0)("TxnID").ToString
                    oBankTran.AcctSoftID = oComparisonView.Item(0)("TxnID").ToString
                    returnval = True
                End If
            Case Is > 1
                If oBankTran.Status <> "Imported" Then
                    oBankTran.Status = "Multi-Matched"
                    oBankTran.AcctSoftMatchID = oComparisonView.Item(0)("TxnID").ToString
                    oBankTran.AcctSoftID = oComparisonView.Item(0)("TxnID").ToString
                    returnval = True
                End If
            Case Else
                If oBankTran.Status <> "Imported" Then
                    oBankTran.Status = "Unmatched"
                    returnval = False
                End If

        End Select

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return returnval
    End Function



    ''' <summary>
    ''' Adds item to accounting software ( e.g. class, customer)
    ''' </summary>
    ''' <param name="iName"></param>
    ''' <param name="iType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddQBItem(ByVal iName As String, ByVal iType As AcctingBaseClass.AcctSoftCommon.QuickAddTypes) As Boolean
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim success As Boolean = False

        ' The result is whatever the provider's QuickAdd returns; nothing is added to the local
        ' caches here.
        success = GAcctSoftProvider.QuickAdd(iName, iType)

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return success

    End Function

    ''' <summary>
    ''' Get list of classes from accounting software
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetClasses() As ClassesDataTable
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim iClasses As ClassesDataTable
        Try
            ' Provider failures are logged and thrown again to the ClassList reader.
            iClasses = GAcctSoftProvider.GetClasses

        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return iClasses
    End Function

    ''' <summary>
    '''  closes the connection between eZ Account Import and the accounting software.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CloseAcctSoftware()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        If Not GAcctSoftProvider Is Nothing Then
            ' The provider is disposed without EndSession and the field cleared, so the next
            ' InitializeQB builds a new provider instead of reusing this one.
            GAcctSoftProvider.Dispose()
            GAcctSoftProvider = Nothing
        End If
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return
    End Sub

    ''' <summary>
    ''' Add vendor to accounting software and payee list.
    ''' </summary>
    ''' <param name="iVendor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddVendor(ByVal iVendor As CommonTables.VendorsRow) As Boolean
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim success As Boolean = False
        Try
            ' Adds the vendor in the accounting software, writes an audit entry, then appends a
            ' "Vendors" row to PayeeList (loading it first if needed). VendorList itself is not
            ' updated. The result is True or an exception; False is never returned.
            GAcctSoftProvider.AddVendor(iVendor)
            G_AuditLog.Write("", My.User.Name, 0, My.Computer.Name, Date.Now(), "Add Vendor", iVendor.Name, 0, 0, "", "")
            Logger.log.Debug("Added Vendor: " & iVendor.Name)
            PayeeList.AddComboDisplayRow(iVendor.DisplayName, iVendor.FullName, "Vendors", iVendor.SubLevel, 1, 0, "", "", "", "", iVendor.EditSequence)
            success = True
        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return success
    End Function

    ''' <summary>
    ''' Add customer to accounting software and payee list
    ''' </summary>
    ''' <param name="iCustomer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddCustomer(ByVal iCustomer As CustomersRow) As Boolean
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim success As Boolean = False
        Dim newcust1 As CustomersRow
        Try
            ' After the provider add and audit entry, the customer is appended to PayeeList as a
            ' "Customers" row and copied into CustomerList.
            GAcctSoftProvider.AddCustomer(iCustomer)
            G_AuditLog.Write("", My.User.Name, 0, My.Computer.Name, Date.Now(), "Add Customer", iCustomer.Name, 0, 0, "", "")
            Logger.log.Debug("Added Customer: " & iCustomer.Name)
            PayeeList.AddComboDisplayRow(iCustomer.DisplayName, iCustomer.FullName, "Customers", iCustomer.SubLevel, 2, 0, "", "", "", "", "")
            ' A new row is filled from ItemArray because a DataRow can belong to only one table,
            ' so the incoming row cannot be added to the cache directly.
            newcust1 = CustomerList.NewCustomersRow()
            newcust1.ItemArray = iCustomer.ItemArray
            CustomerList.AddCustomersRow(newcust1)
            success = True
        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return success
    End Function
    ''' <summary>
    ''' Gets list of customers from accounting software
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCustomersJobs() As CustomersDataTable
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        ' Assigning through the CustomerList property updates the cache as a side effect, so this
        ' function both refreshes and returns the cached table.
        CustomerList = GAcctSoftProvider.GetCustomerJobs(True)
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return CustomerList
    End Function

    ''' <summary>
    ''' Gets list of bills from QBO
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetBills() As CommonTables.BillsDataTable
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        Dim oBillsTB As CommonTables.BillsDataTable
        ' Both filter arguments are passed as empty strings.
        oBillsTB = GAcctSoftProvider.GetBills("", "")
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return oBillsTB
    End Function

    ''' <summary>
    ''' Gets list of Invoices from QBO
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetInvoices() As CommonTables.InvoiceDataTable
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        Dim oInvoiceTB As CommonTables.InvoiceDataTable = GAcctSoftProvider.GetInvoices("", "")
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return oInvoiceTB
    End Function

    ''' <summary>
    '''  Convert account numbers to accounts and payee account numbers to payee ids
    ''' </summary>
    ''' <param name="transactions"></param>
    ''' <remarks></remarks>
    Public Sub ConvertAcctNbr(ByRef transactions As CommonTables.BankTransactionsDataTable)
        ' For each row, an account number found in AcctList is replaced by that account's
        ' FullName, and the payee is resolved against the shared payee view. Errors are logged per
        ' row so one bad row does not stop the rest.
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        Dim acctview As New DataView(AcctList)
        For Each oRow As BankTransactionsRow In transactions
            Try
                ' get account
                If Not String.IsNullOrEmpty(oRow.Account) Then
                    ' Exact account-number match; the first matching account wins, and unmatched
                    ' accounts are left as they are.
                    acctview.RowFilter = "AccountNumber like '" & FilterSafeString(oRow.Account.Trim) & "'"
                    If acctview.Count > 0 Then
                        oRow.Account = acctview.Item(0)("FullName").ToString
                    End If
                End If

                ' get payee name
                dvPayees.RowFilter = "FullName like '" & FilterSafeString(oRow.Payee.Trim) & "'"
                ' If no payee has exactly this FullName, a substring search is tried and used only
                ' when it finds exactly one payee, e.g. "Hardware" becomes "City Hardware Store"
                ' only if no other name contains "Hardware".
                If dvPayees.Count = 0 Then
                    dvPayees.RowFilter = "FullName like '%" & FilterSafeString(oRow.Payee.Trim) & "%'"
                    If dvPayees.Count = 1 Then
                        oRow.Payee = dvPayees.Item(0)("FullName")
                    End If
                End If

            Catch ex As Exception
                Logger.log.Error("Error Converting Account Number.", ex)
            End Try
        Next

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return
    End Sub

    ''' <summary>
    ''' Adds a new alias (matching record)
    ''' </summary>
    ''' <param name="memo"></param>
    ''' <param name="payee"></param>
    ''' <param name="customer"></param>
    ''' <param name="account"></param>
    ''' <param name="tranclass"></param>
    ''' <remarks></remarks>
    Public Sub AddAlias(ByVal memo As String, ByVal payee As String, _
                        ByVal customer As String, ByVal account As String, ByVal tranclass As String)

        Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Try
            'add new datamap here
            GDataMapper.DataMap_TB.AddDataMapsRow(memo, payee, account, tranclass, customer, "Contains", "", "", "", "", "")
            ' The mapping row is stored with match type "Contains" and saved at once, and the
            ' import form is told the aliases changed. Note the row's argument order is memo,
            ' payee, account, class, customer, unlike this method's parameters.
            GDataMapper.SaveDataMap()
            fmAcctImport.AliasesChanged()
        Catch ex As Exception
            ' Failures are logged with every value and not thrown again, so the caller gets no
            ' signal that the alias was not added.
            Logger.log.Error("Error adding alias, memo:" & memo & " payee:" & payee & " customer:" & customer & " account:" & account & " tranclass:" & tranclass, ex)

        End Try

        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' Get the account information for the vendor (ACH deposits, faster payments in the Non-US versions of
    ''' QBO
    ''' </summary>
    ''' <param name="payeename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPrefillAccount(payeename As String) As String

        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        ' Returns the PrefillAccount of the first vendor whose FullName equals the payee, an empty
        ' string when there is no match or no vendor list, and ":" if anything throws.
        Try
            If Not VendorList Is Nothing Then
                Dim vv As New DataView(VendorList)
                payeename = FilterSafeString(payeename)
                'get account number
                vv.RowFilter = "FullName like '" & payeename & "'"
                If vv.Count > 0 Then
                    Return vv.Item(0)("PrefillAccount").ToString
                Else
                    Return ""
                End If
            Else
                Return ""
            End If

        Catch ex As Exception
            Return ":"
        End Try
    End Function

    ''' <summary>
    ''' Check for update to software
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Check4Updates()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)


        Try
            Dim myfspid As Integer = AppConfig.GFIConfig.FSPID
            Dim strippedproductname As String = My.Application.Info.ProductName.Replace(" ", "")


            ' The update page is shown in a window of this application, brought to the top and
            ' focused; if it cannot be opened the user gets a message instead.
            webUpdate.SetURL()
            webUpdate.Show()
            webUpdate.TopLevel = True
            webUpdate.Focus()

        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            MessageBox.Show("Unable to open link to update page.", "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)

    End Sub

    ''' <summary>
    ''' Show home page for software.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowHome()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Try
            Dim myfspid As Integer = AppConfig.GFIConfig.FSPID
            Dim strippedproductname As String = My.Application.Info.ProductName.Replace(" ", "")
            ' FSPID and BusinessID are formatted with "0000", so an id of 7 is sent as "0007";
            ' spaces are removed from the product name before it is placed in the address.
            System.Diagnostics.Process.Start(AppConfig.GFIConfig.FIURL &
                                                 "Updates.aspx?product=" & strippedproductname &
                                                 "&FSPID=" & myfspid.ToString("0000") & "&BusinessID=" & GRegConfig.BusinessID.ToString("0000"))
        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            MessageBox.Show("Unable to open link to help.", "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return

    End Sub
    ''' <summary>
    ''' Get specific help (knowledge base) entry for the topic (subject)
    ''' </summary>
    ''' <param name="subject"></param>
    ''' <remarks></remarks>
    Public Sub ShowHelp(subject As String, helptype As String)
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Try
            Dim myfspid As Integer = AppConfig.GFIConfig.FSPID
            Dim strippedproductname As String = My.Application.Info.ProductName.Replace(" ", "")

            ' The help address combines the support base URL, the product name without spaces, the
            ' subject, both padded ids and the help type, and is shown in the embedded help window
            ' rather than the external browser.
            webHelp.SetURL(AppConfig.GFIConfig.FI_CS_URL & strippedproductname & "/Help.aspx?Subject=" & subject & "&FSPID=" & myfspid.ToString("0000") & "&BusinessID=" & GRegConfig.BusinessID.ToString("0000") & "&Type=" & helptype)
            webHelp.Show()
            webHelp.TopLevel = True
            webHelp.Focus()

        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            MessageBox.Show("Unable to open link to help.", "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return
    End Sub


    ''' <summary>
    ''' Show information to customer regardign the subject
    ''' </summary>
    ''' <param name="subject"></param>
    ''' <remarks></remarks>
    Public Sub ShowInformation(subject As String)
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Try
            Dim myfspid As Integer = AppConfig.GFIConfig.FSPID
            Dim strippedproductname As String = My.Application.Info.ProductName.Replace(" ", "")

            ' Same address scheme as ShowHelp but for the Information page and without a type
            ' parameter, reusing the same help window.
            webHelp.SetURL(AppConfig.GFIConfig.FI_CS_URL & strippedproductname & "/Information.aspx?Subject=" & subject & "&FSPID=" & myfspid.ToString("0000") & "&BusinessID=" & GRegConfig.BusinessID.ToString("0000"))
            webHelp.Show()
            webHelp.TopLevel = True
            webHelp.Focus()


        Catch ex As Exception
            Logger.log.Error(MethodBase.GetCurrentMethod.Name, ex)
            MessageBox.Show("Unable to open link to help.", "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return
    End Sub

    ''' <summary>
    ''' Create the Get started URL 
    ''' </summary>
    ''' <param name="subject"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateGetStartedURL(subject As String) As Uri
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim turl As String

        Dim myfspid As Integer = AppConfig.GFIConfig.FSPID
        Dim strippedproductname As String = My.Application.Info.ProductName.Replace(" ", "")
        Dim masterscheme As String = AppConfig.GFIConfig.FI_CS_URL

        ' Same address scheme as the help pages; New Uri throws if the combined text is not a
        ' valid absolute URI, and there is no handler here.
        turl = masterscheme & strippedproductname & "/GettingStarted.aspx?Subject=" & subject & "&FSPID=" & myfspid.ToString("0000") & "&BusinessID=" & GRegConfig.BusinessID.ToString("0000")

        Return New Uri(turl)

    End Function

    ''' <summary>
    ''' Sets the flag to show Getting Started Information for specific form.
    ''' </summary>
    ''' <param name="subject"></param>
    ''' <remarks></remarks>
    Public Sub SetGetStarted(subject As String)
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        ' Turns off the matching getting-started flag; an unknown subject changes nothing, but the
        ' settings are saved either way.
        Select Case subject
            Case "Aliases"
                My.Settings.DisplayAliasMsg = False
            Case "Import"
                My.Settings.DisplayImport = False
            Case "CSV_EXCEL"
                My.Settings.DisplayExcel = False
        End Select
        My.Settings.Save()

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' Sets the classes to show on all forms.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetClassesDisplays()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        ' Each open form refreshes its class columns; the same five forms are refreshed by
        ' SetAccountNbrDisplays, while SetCustomerJobs leaves out fmSplit.
        fmAliases.ShowClasses()
        fmAcctImport.ShowClasses()
        fmAddVendorCust.ShowClasses()
        fmSplit.ShowClasses()
        fmAddAlias.ShowClasses()

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' Set the account number to be shown on all forms.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetAccountNbrDisplays()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        fmAliases.ShowAccountNbr()
        fmAcctImport.ShowAccountNbr()
        fmAddVendorCust.ShowAccountNbr()
        fmSplit.ShowAccountNbr()
        fmAddAlias.ShowAccountNbr()

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' Make customer jobs available in all forms.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetCustomerJobs()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        fmAcctImport.ShowCustomers()
        fmAliases.ShowCustomers()
        fmAddAlias.ShowCustomers()
        fmAddVendorCust.ShowCustomers()

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' Get the file mapping file.
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCSVMappingFile(ByVal filename As String, Optional ByVal mappingType As AcctingBaseClass.AcctSoftCommon.AccountingDataTypes = AcctingBaseClass.AcctSoftCommon.AccountingDataTypes.Entity) As String
        Logger.log.Debug("Enter GetCSVMappingFile")
        Dim _CSVFilePath As String = ""
        ' Only .xls, .csv and .xlsx files (case ignored) get a mapping file selected from the
        ' shared data folder; every other extension returns an empty string.
        Dim fileext As String = IO.Path.GetExtension(filename).ToLower
        If fileext.Equals(".xls") Or fileext.Equals(".csv") Or fileext.Equals(".xlsx") Then

            _CSVFilePath = FileMapping.FileMappingProcessing.SelectFileMapping(filename, mappingType, AcctingBaseClass.AcctSoftCommon.AccountingSoftwareTypes.NotSet, My.Settings.SharedDataPath)

        Else
            _CSVFilePath = ""
        End If
        Logger.log.Debug("Exit GetCSVMappingFile")

        Return _CSVFilePath
    End Function

    ''' <summary>
    ''' Checks to see if a payee exists, returns true and adds payee if payee does not exist and fills add check.
    ''' </summary>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckAndAddPayee(transaction As BankTransactionsRow, payeetype As TypeofPayee) As Boolean
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)


        ' Looks for a payee whose FullName equals the transaction payee; the shared view's filter
        ' stays set afterwards.
        dvPayees.RowFilter = "FullName like'" & FilterSafeString(transaction.Payee) & "'"

        Dim newpayee As Boolean = False


        ' A new customer or vendor is created only when the payee is not empty and no exact match
        ' exists. OtherName reports a new payee but adds nothing. The return value says whether
        ' the payee was missing, not whether it was created.
        If dvPayees.Count = 0 And Not String.IsNullOrEmpty(transaction.Payee) Then
            newpayee = True

            Select Case payeetype
                Case TypeofPayee.Customer
                    ' Add the payee
                    Dim inRow As CustomersRow = New CustomersDataTable().NewCustomersRow
                    inRow.Name = transaction.Payee
                    inRow.FullName = transaction.Payee
                    inRow.BillAddr1 = transaction.Addr1
                    inRow.BillAddr2 = transaction.Addr2
                    inRow.BillCity = transaction.City
                    inRow.BillState = transaction.State
                    inRow.BillPostalCode = transaction.Postal
                    inRow.Country = transaction.Country
                    AddCustomer(inRow)

                Case TypeofPayee.Vendor

                    ' Vendors also carry the transaction's currency, which the customer row does
                    ' not.
                    Dim inRow As VendorsRow = New VendorsDataTable().NewVendorsRow
                    inRow.Name = transaction.Payee
                    inRow.FullName = transaction.Payee
                    inRow.BillAddr1 = transaction.Addr1
                    inRow.BillAddr2 = transaction.Addr2
                    inRow.BillCity = transaction.City
                    inRow.BillState = transaction.State
                    inRow.BillPostalCode = transaction.Postal
                    inRow.Country = transaction.Country
                    inRow.Currency = transaction.Currency

                    AddVendor(inRow)


                Case TypeofPayee.OtherName

            End Select


        End If

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
        Return newpayee
    End Function

    ''' <summary>
    ''' Set the check information if the payee is updated by the user.
    ''' </summary>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Public Sub UpdateCheck(transaction As BankTransactionsRow)
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        ' CreatePayee takes precedence and always adds a vendor; only when it is off does
        ' CreateCustomer lead to the provider's check update.
        If My.Settings.CreatePayee Then
            CheckAndAddPayee(transaction, TypeofPayee.Vendor)
        ElseIf My.Settings.CreateCustomer Then
            GAcctSoftProvider.UpdateCheck(transaction)
        End If
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' Import vendors to the accounting software
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="csvFormatFileName"></param>
    ''' <remarks></remarks>
    Public Sub ImportVendors(ByVal filename As String, ByVal csvFormatFileName As String)
        ' Bulk vendor import from a CSV: validates bill-payment details, adds new vendors or
        ' updates existing ones, keeps a side file of bill-payment vendors for the online edition,
        ' and clears the vendor and payee caches at the end. The processing form runs the whole
        ' time and is paused around every message box.
        Logger.log.Debug("Enter import vendor import from file")

        ' Removing before adding keeps exactly one DoWork handler attached however many imports
        ' run.
        RemoveHandler bkWorker.DoWork, AddressOf bkWorkder_DoWork
        AddHandler bkWorker.DoWork, AddressOf bkWorkder_DoWork
        bkWorker.WorkerSupportsCancellation = True
        Dim hasBillPayment As Boolean = False

        Try
            bkWorker.RunWorkerAsync()
            Dim FileContent As New CommonTables.VendorsDataTable
            Dim vendors As New ArrayList
            Dim VendorIds As New ArrayList
            Dim VendorDataFile As String = String.Empty
            Dim BillPayKey As String = String.Empty
            Dim billpayvendors As New CommonTables.VendorsDataTable
            Dim billpayview As New DataView(billpayvendors)
            ' For the online edition, the mapping file's VendorDataFile and BillPaymentKey entries
            ' name a side file and key; when both are present the existing bill-payment vendors
            ' are read from it.
            If QBVersion.Equals("QuickBooks Online Edition") Then
                ' Parse the csv

                Try
                    Dim mappingtable As TranMappings.ExcelCSVMappingDataTable = CSVFile.ReadFileFormat(csvFormatFileName)

                    ' Create the Full Table Files
                    If Not mappingtable.Columns("MappingName") Is Nothing Then
                        For Each Row As TranMappings.ExcelCSVMappingRow In mappingtable.Rows
                            Select Case Row("MappingName").ToString
                                Case "VendorDataFile"
                                    VendorDataFile = Row("Value").ToString
                                Case "BillPaymentKey"
                                    BillPayKey = Row("Value").ToString
                            End Select

                        Next

                    End If

                    If Not String.IsNullOrEmpty(VendorDataFile) And Not String.IsNullOrEmpty(BillPayKey) Then
                        ReadeDataTableFromFile(billpayvendors, VendorDataFile, BillPayKey)
                    End If
                Catch ex As Exception
                    ' A failure reading the bill-payment side data is only logged; the import
                    ' carries on with an empty bill-payment table.
                    Logger.log.Error("Error reading mappings files for QBOE Payment vendors. Error: " & ex.Message)

                End Try
            End If

            ' The first parsed row is dropped before processing, and private data is requested
            ' from the provider until the import finishes.
            CSVFile.GenericParseCSVFile(filename, FileContent, csvFormatFileName)
            GAcctSoftProvider.GetPrivateData = True

            FileContent.Rows.RemoveAt(0)
            FileContent.AcceptChanges()

            ' Existing vendors are read with full details so the lookups below can copy ListID and
            ' EditSequence.
            Dim SoftVendor As VendorsDataTable = GAcctSoftProvider.GetVendorsWithFullInfo()
            Dim CheckView As New DataView(SoftVendor)
            Dim AcctNumer As String

            For Each crow As VendorsRow In FileContent.Rows
                ' Vendors are looked up by account number first; when that finds none, the lookup
                ' falls back to the name. Rows with no account number are looked up by name and
                ' keyed by name.
                If Not String.IsNullOrEmpty(crow.AccountNumber) Then

                    CheckView.RowFilter = "AccountNumber like '" & FilterSafeString(crow.AccountNumber) & "'"
                    If CheckView.Count = 0 Then
                        CheckView.RowFilter = "Name like '" & FilterSafeString(crow.Name) & "'"
                        If CheckView.Count > 0 Then
                            AcctNumer = crow.AccountNumber
                        End If
                    Else
                        AcctNumer = crow.AccountNumber
                    End If

                    AcctNumer = crow.AccountNumber
                Else
                    CheckView.RowFilter = "Name like '" & FilterSafeString(crow.Name) & "'"
                    AcctNumer = crow.Name
                End If

                ' Imported values are normalised: "Wire Transfer" becomes "Wire" and "Personal"
                ' becomes "Individual".
                If crow.PaymentType = "Wire Transfer" Then
                    crow.PaymentType = "Wire"
                End If
                If crow.VendorType = "Personal" Then
                    crow.VendorType = "Individual"
                End If


                Dim missinginfo As Boolean = False
                Dim errortext As String = ""
                Dim missingstring As String = ""

                ' Only rows with BillPayment "True" are validated, with the required fields
                ' depending on PaymentType; each failed check replaces missingstring, so the
                ' message names the last failing field in the order checked.
                If crow.BillPayment.Equals("True") Then
                    hasBillPayment = True
                    Select Case crow.PaymentType
                        Case "Wire"
                            ' Wire needs bank account number, a routing number of exactly 9
                            ' characters, account type and bank name.
                            missinginfo = (String.IsNullOrEmpty(crow("BankAccountNumber")) Or
                            String.IsNullOrEmpty(crow("RoutingNumber")) Or
                            Not crow("RoutingNumber").ToString.Length = 9 Or
                            String.IsNullOrEmpty(crow("AccountType")) Or
                            String.IsNullOrEmpty(crow("BankName")))
                            If missinginfo Then
                                If String.IsNullOrEmpty(crow("BankAccountNumber")) Then
                                    missingstring = "Bank Account Number,"
                                End If
                                If String.IsNullOrEmpty(crow("RoutingNumber")) Or Not crow("RoutingNumber").ToString.Length = 9 Then
                                    missingstring = "Routing Number or Length,"
                                End If
                                If String.IsNullOrEmpty(crow("AccountType")) Then 'vendor account type is called account type
                                    missingstring = "Bank Account Type,"
                                End If
                                If String.IsNullOrEmpty(crow("BankName")) Then
                                    missingstring = "Bank Name,"

                                End If
                                ' The trailing comma is removed, so "Bank Name," becomes "Bank
                                ' Name".
                                If missingstring.Length > 1 Then
                                    missingstring = missingstring.Substring(0, missingstring.Length - 1)
                                End If
                                errortext = "Wire Vendor: " & crow.AccountNumber & ":" & crow.Name & " has missing or invalid Wire information: " & missingstring
                            Else
                                errortext = ""
                            End If
                        Case "ACH"
                            ' ACH needs the same fields as Wire plus a VendorType.
                            missinginfo = (String.IsNullOrEmpty(crow("BankAccountNumber")) Or
                            String.IsNullOrEmpty(crow("RoutingNumber")) Or
                            Not crow("RoutingNumber").ToString.Length = 9 Or
                            String.IsNullOrEmpty(crow("VendorType")) Or
                            String.IsNullOrEmpty(crow("AccountType")) Or
                            String.IsNullOrEmpty(crow("BankName")))
                            If String.IsNullOrEmpty(crow("BankAccountNumber")) Then
                                missingstring = "Bank Account Number,"
                            End If
                            If String.IsNullOrEmpty(crow("RoutingNumber")) Or Not crow("RoutingNumber").ToString.Length = 9 Then
                                missingstring = "Routing Number or Length,"
                            End If
                            If String.IsNullOrEmpty(crow("AccountType")) Then 'vendor account type is called account type
                                missingstring = "Bank Account Type,"
                            End If
                            If String.IsNullOrEmpty(crow("VendorType")) Then 'this is vendor type (entity type)
                                missingstring = "Vendor Account Type,"
                            End If
                            If String.IsNullOrEmpty(crow("BankName")) Then
                                missingstring = "Bank Name,"

                            End If
                            If missingstring.Length > 1 Then
                                missingstring = missingstring.Substring(0, missingstring.Length - 1)
                            End If
                            If missinginfo Then
                                errortext = "ACH Vendor: " & crow.AccountNumber & ":" & crow.Name & " has missing or invalid ACH information: " & missingstring
                            Else
                                errortext = ""
                            End If
                        Case Else
                            missinginfo = (String.IsNullOrEmpty(crow("Name")) Or
                            String.IsNullOrEmpty(crow("BillAddr1")) Or
                            String.IsNullOrEmpty(crow("BillCity")) Or
                            String.IsNullOrEmpty(crow("BillPostalCode")) Or
                            String.IsNullOrEmpty(crow("BillState")))
                            If String.IsNullOrEmpty(crow("BillAddr1")) Then
                                missingstring = "Bill Address 1,"
                            End If
                            If String.IsNullOrEmpty(crow("BillAddr1")) Then
                                missingstring = "Bill Address 1,"
                            End If
                            If String.IsNullOrEmpty(crow("BillCity")) Then
                                missingstring = "Bill City,"
                            End If
                            If String.IsNullOrEmpty(crow("BillPostalCode")) Then
                                missingstring = "Bill Postal Code,"
                            End If
                            If String.IsNullOrEmpty(crow("BillState")) Then
                                missingstring = "Bill State,"
                            End If
                            If missingstring.Length > 1 Then
                                missingstring = missingstring.Substring(0, missingstring.Length - 1)
                            End If
                            If missinginfo Then
                                errortext = "Check Vendor: " & crow.AccountNumber & ":" & crow.Name & " is missing information: " & missingstring
                            Else
                                errortext = ""
                            End If
                    End Select

                End If


                ' A vendor with missing details is skipped: the processing form is stopped, the
                ' error shown, and the worker started again before the next row.
                If missinginfo Then
                    If Not bkWorker.CancellationPending Then
                        bkWorker.CancelAsync()
                        Application.DoEvents()
                    End If
                    MessageBox.Show(errortext)
                    bkWorker.RunWorkerAsync()

                Else


                    ' A vendor is added only when no provider vendor matched, it has not already
                    ' been added in this run, and its key is not empty.
                    If CheckView.Count = 0 And Not vendors.Contains(AcctNumer) And Not String.IsNullOrEmpty(AcctNumer) Then
                        Try
                            'Insert the vendor
                            crow.Name = crow.Name.Replace(":", " ")
                            Dim acctfullname As String = ""
                            Dim parentfullname As String = ""

                            ' Colons in the name become spaces, e.g. "North:East" becomes "North
                            ' East"; the vendor is added and then updated so the rest of its
                            ' columns reach the provider.
                            GAcctSoftProvider.AddVendor(crow)

                            vendors.Add(AcctNumer)
                            ' add full data to QBDT and parse out BillPayment data

                            GAcctSoftProvider.UpdateVendor(crow)

                            'Update the vendor data in vendor file

                            VendorList.ImportRow(crow)

                            ' Newly added bill-payment vendors are copied into the side table for
                            ' the online edition.
                            If crow.BillPayment.Equals("True") And QBVersion.Equals("QuickBooks Online Edition") Then
                                ' can procced to add vendor to data
                                billpayvendors.ImportRow(crow)
                            End If
                        Catch ex As Exception
                            QBClass8.Common.log.Error("There was adding vendor: " & crow.Name, ex)
                            If Not bkWorker.CancellationPending Then
                                bkWorker.CancelAsync()
                                Application.DoEvents()
                            End If
                            ' Errors for one vendor are reported and the loop continues with the
                            ' next row.
                            MessageBox.Show("There was an error adding vendor: " & crow.AccountNumber & ":" & crow.Name & " Error: " & ex.Message)
                            bkWorker.RunWorkerAsync()
                        End Try
                    ElseIf Not vendors.Contains(AcctNumer) And Not VendorIds.Contains(AcctNumer) And CheckView.Count > 0 Then

                        ' The provider vendor's Name, FullName, ListID and EditSequence are copied
                        ' onto the CSV row so the update targets that existing record; VendorIds
                        ' stops a second update of the same key.
                        Try
                            'Vendor already exists,update the qb data with the existing data
                            crow.Name = CheckView.Item(0)("Name")
                            crow.FullName = CheckView.Item(0)("FullName")
                            crow.ListID = CheckView.Item(0)("ListID")
                            crow.EditSequence = CheckView.Item(0)("EditSequence")

                            GAcctSoftProvider.UpdateVendor(crow)
                            VendorIds.Add(AcctNumer)
                            If crow.BillPayment.Equals("True") And QBVersion.Equals("QuickBooks Online Edition") Then
                                ' The first side-table row with this name has its bill-payment
                                ' columns overwritten with the CSV values.
                                billpayview.RowFilter = String.Format("Name like '{0}'", FilterSafeString(crow.Name))
                                If billpayview.Count > 0 Then
                                    billpayview.Item(0)("BillPayment") = crow.BillPayment
                                    billpayview.Item(0)("PaymentType") = crow.PaymentType
                                    billpayview.Item(0)("BankName") = crow.BankName
                                    billpayview.Item(0)("BankAccountNumber") = crow.BankAccountNumber
                                    billpayview.Item(0)("RoutingNumber") = crow.RoutingNumber
                                    billpayview.Item(0)("AccountType") = crow.AccountType
                                    billpayview.Item(0)("VendorType") = crow.VendorType
                                    billpayview.Item(0)("PaymentInstructions") = crow.PaymentInstructions
                                End If
                            End If
                        Catch ex As Exception
                            If Not bkWorker.CancellationPending Then
                                bkWorker.CancelAsync()
                                Application.DoEvents()
                            End If
                            QBClass8.Common.log.Error("There was updating existing vendor: " & crow.Name, ex)
                            MessageBox.Show("There was an error updating vendor: " & crow.AccountNumber & ":" & crow.Name & " Error: " & ex.Message)
                            bkWorker.RunWorkerAsync()
                        End Try
                    End If
                End If
            Next

            ' update the vendor file with new data
            If QBVersion.Equals("QuickBooks Online Edition") And hasBillPayment Then
                ' The side file is rewritten only for the online edition and only when at least
                ' one row asked for bill payment.
                billpayvendors.AcceptChanges()
                WriteDataTableToFile(billpayvendors, VendorDataFile, BillPayKey)
            End If
            ' Clearing these caches makes the next read reload vendors and payees, including those
            ' just added.
            _VendorList = Nothing
            _dvPayees = Nothing
            _PayeeList = Nothing
            GAcctSoftProvider.GetPrivateData = False
        Finally
            ' Finally always asks the worker to stop, so the processing form closes even after an
            ' exception.
            If Not bkWorker.CancellationPending Then bkWorker.CancelAsync()
        End Try
        Logger.log.Debug("Exit import vendor import from file")
        Return

    End Sub

    ''' <summary>
    ''' Imports payee from file
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="csvFormatFileName"></param>
    ''' <remarks></remarks>
    Public Sub ImportCustomers(ByVal filename As String, ByVal csvFormatFileName As String, CustomersAdded As ArrayList)
        ' Same flow as ImportVendors without any field validation: new customers are added,
        ' existing ones are left unchanged. CustomersAdded carries keys already added across
        ' calls.
        Logger.log.Debug("Enter import vendor import from file")

        RemoveHandler bkWorker.DoWork, AddressOf bkWorkder_DoWork
        AddHandler bkWorker.DoWork, AddressOf bkWorkder_DoWork
        bkWorker.WorkerSupportsCancellation = True
        Try
            bkWorker.RunWorkerAsync()

            Dim FileContent As New CustomersDataTable

            Dim customers As New ArrayList
            ' CustomersAdded is passed ByVal, so a list created here for a Nothing argument is not
            ' seen by the caller.
            If CustomersAdded Is Nothing Then CustomersAdded = New ArrayList
            CSVFile.GenericParseCSVFile(filename, FileContent, csvFormatFileName)
            GAcctSoftProvider.GetPrivateData = True

            ' As in the vendor import, the first parsed row is dropped.
            FileContent.Rows.RemoveAt(0)
            FileContent.AcceptChanges()

            Dim SoftCustomers As CustomersDataTable = GAcctSoftProvider.GetCustomerJobs(True)
            Dim CheckView As New DataView(SoftCustomers)
            Dim AcctNumer As String

            For Each crow As CustomersRow In FileContent.Rows
                ' The key is the account number when present, otherwise the name.
                If Not String.IsNullOrEmpty(crow.AccountNumber) Then

                    CheckView.RowFilter = "AccountNumber like '" & FilterSafeString(crow.AccountNumber) & "'"
                    AcctNumer = crow.AccountNumber
                Else
                    CheckView.RowFilter = "Name like '" & FilterSafeString(crow.Name) & "'"
                    AcctNumer = crow.Name
                End If
                Dim missinginfo As Boolean = False
                Dim errortext As String = ""
                Dim missingstring As String = ""
                If CheckView.Count = 0 And Not CustomersAdded.Contains(AcctNumer) Then
                    Try
                        'Insert the customer
                        crow.Name = crow.Name.Replace(":", " ")
                        Dim acctfullname As String = ""
                        Dim parentfullname As String = ""

                        ' Colons in the name have already become spaces; the customer is added in
                        ' the provider and copied into the cached CustomerList.
                        GAcctSoftProvider.AddCustomer(crow)

                        CustomersAdded.Add(AcctNumer)

                        CustomerList.ImportRow(crow)

                    Catch ex As Exception
                        ' Errors are reported per row; unlike ImportVendors, the worker is not
                        ' restarted afterwards.
                        QBClass8.Common.log.Error("There was adding vendor: " & crow.Name, ex)
                        If Not bkWorker.CancellationPending Then
                            bkWorker.CancelAsync()
                            Application.DoEvents()
                        End If
                        MessageBox.Show("There was an error adding vendor: " & crow.AccountNumber & ":" & crow.Name & " Error: " & ex.Message)

                    End Try
                End If
            Next

            ' All payee-related caches are cleared, CustomerList through its setter, so they
            ' reload on next access.
            _VendorList = Nothing
            _dvPayees = Nothing
            _PayeeList = Nothing
            CustomerList = Nothing

            GAcctSoftProvider.GetPrivateData = False
        Finally
            If Not bkWorker.CancellationPending Then bkWorker.CancelAsync()
        End Try
        Logger.log.Debug("Exit import vendor import from file")
        Return
    End Sub

    ''' <summary>
    ''' Shows a processing form until the background work is cancelled.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bkWorkder_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Runs on the worker thread: shows the processing form and spins on DoEvents until
        ' CancelAsync sets CancellationPending, then hides the form.
        Dim templateform As New fmProcessing
        templateform.SetText("Processing", "We are importing Vendors." & Environment.NewLine & Environment.NewLine & "Please Wait.")
        templateform.Show()
        templateform.TopLevel = True
        While Not bkWorker.CancellationPending
            Application.DoEvents()
        End While
        templateform.Hide()


    End Sub



    ''' <summary>
    ''' Enumeration for vendor types
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum TypeofPayee As Integer
        ''' <summary>
        ''' Selects which kind of record CheckAndAddPayee creates; OtherName creates nothing.
        ''' </summary>
        Vendor = 0
        Customer = 1
        OtherName = 2
    End Enum

End Module
