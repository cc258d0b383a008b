Imports MessageClass
Imports RegCommon
Imports RegCommon.RegConfiguration
Imports VelvoTix
Imports VelvoTix.CommonClasses.CommonTables
Imports EVRETIX.DataMap
Imports System.Threading
Imports System.IO
Imports log4net


''' <summary>
''' Drives application startup and holds the public module fields that the program's forms share.
''' Main installs crash handlers, clears cached lookup lists, loads configuration, derives the data
''' folder and starts logging. It then checks the software key, falling back to the registration or
''' key-entry dialogs. ExitApp and ShowDemo gate each later stage: converting old mapping files,
''' verifying the subscription, choosing a company file, loading settings and bank accounts, and
''' showing the account-selection form before the message loop runs. The Finally block hides the
''' processing form and closes the import process whenever Main leaves its main Try, whether
''' normally or through a caught exception.
''' </summary>
Module StartUp

    ''' <summary>
    ''' Windows Forms and the browser controls shown from here need a single-threaded apartment on
    ''' the main thread.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        ' Both handlers are attached before any other work, so failures outside the Try blocks
        ' below, and later ones raised inside Application.Run, are logged and offered a quit
        ' prompt.
        Dim thisDomain As AppDomain = AppDomain.CurrentDomain
        AddHandler thisDomain.UnhandledException, AddressOf MYExceptionHandler
        AddHandler Application.ThreadException, AddressOf MYThreadHandler

        ' You can then add code to handle unhandled exceptions
        ' in the UnhandledExceptionEventHandler (MYExceptionHandler),
        ' in the ThreadExceptionEventHandler (MYThreadHandler)
        Try
            ' SEM_FAILCRITICALERRORS stops Windows from showing its own critical-error box and
            ' returns the failure to the caller instead; it applies only on NT platforms, and a
            ' failure here only shows its message and startup continues.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then eZ_Account_Import.StartUp.evretixErrorMode.SetError()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        'Reset the ALL of the CACHE LISTS.. for MULTI COMPANIES
        ActImportUIProcess.AcctList = Nothing
        ' These cached lists are cleared so they are rebuilt for whichever company file is chosen
        ' later; BankAcctList is refilled after InitializeSettings.
        ActImportUIProcess.BankAcctList = Nothing
        ActImportUIProcess.PayeeList = Nothing
        ActImportUIProcess.CustomerList = Nothing
        ActImportUIProcess.VendorList = Nothing
        ActImportUIProcess.ClassList = Nothing


        'Sets GFIConfig
        Dim Config As New AppConfig()
        ' Must run before the AppConfig.GFIConfig reads below, which decide the data store and
        ' later supply FSPID.
        Config.GetConfiguration()

        Dim _ComDataPath As String

        ' IsUserDataStore chooses between the per-user and the all-users application data folder.
        If AppConfig.GFIConfig.IsUserDataStore Then
            _ComDataPath = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData

        Else
            _ComDataPath = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
        End If


        _MyAppDataPath = IO.Directory.GetParent(IO.Directory.GetParent(_ComDataPath).ToString()).ToString()

        ' Set before Setlogger configures the logger, so a log4net configuration that refers to
        ' the LogPath property sees this folder.
        log4net.GlobalContext.Properties("LogPath") = _MyAppDataPath
        Dim appLogger As CommonClasses.Logger = New CommonClasses.Logger
        appLogger.Setlogger("acctImport-Log")

        ' Logs the full version as Major.Minor.Build.Revision, for example 2.1.0.5.
        CommonClasses.Logger.log.Debug("Started Application-v" & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString & "." & My.Application.Info.Version.Revision.ToString)
        EO.WebBrowser.Runtime.AddLicense("YOUR-EO-WEBBROWSER-LICENSE-KEY")
        ' The help file is expected in a help subfolder beside the executable.
        _HelpFile = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\help\ezAccountImportHelp.chm"

        G_AuditLog = New AuditLog.AuditLogger(_MyAppDataPath, "AuditLog.log")

        ' SharedDataPath defaults to the data folder only when unset; a stored value is kept and
        ' later passed to DataMapper.
        If String.IsNullOrEmpty(My.Settings.SharedDataPath) Then
            My.Settings.SharedDataPath = _MyAppDataPath
            My.Settings.Save()
        End If

        _SoftwareKey = New SoftwareKey(My.Application.Info.ProductName, _MyAppDataPath, AppConfig.GFIConfig.IsUserDataStore)

        'Requires referrence to System.Windows.Form
        System.Windows.Forms.Application.EnableVisualStyles()

        ' Every stage after registration runs only while ExitApp stays False.
        ExitApp = False

        fmSplashScreen = fmSplashScreen
        ' Refresh forces the splash to paint now, because no message loop runs until
        ' Application.Run and the Sleep below blocks this thread.
        fmSplashScreen.Show()
        fmSplashScreen.Refresh()

        System.Threading.Thread.Sleep(2500)

        ' Created before the Try so the Finally block can hide it on every path.
        Dim processingForm As fmProcessing = New fmProcessing

        Try
            ' With a valid key, the registration file is reread so version, year and country
            ' reflect the current registration.
            If _SoftwareKey.IsValidSoftwareKey(My.Application.Info.ProductName) Then

                fmSplashScreen.Hide()

                'We should always get the current software version from the registration file
                GRegConfig = RegConfiguration.ReadRegistrationConfigFromFile(My.Application.Info.ProductName, _MyAppDataPath)
                _AcctingSoftwareVersion = GRegConfig.BusRegInfo.SoftwareVersion
                _AcctingSoftwareYear = GRegConfig.BusRegInfo.SoftwareYear
                _AcctingSoftwareCountry = GRegConfig.CountryCode

            Else
                ' Without a valid key, an existing registration leads straight to the key dialog;
                ' otherwise the registration dialog is shown first and the key dialog follows only
                ' if neither ExitApp nor ShowDemo was set.
                If HasRegistered(My.Application.Info.ProductName, _MyAppDataPath, _AcctingSoftwareVersion, _AcctingSoftwareYear) Then

                    'We should always get the current software version from the registration file
                    GRegConfig = RegConfiguration.ReadRegistrationConfigFromFile(My.Application.Info.ProductName, _MyAppDataPath)
                    _AcctingSoftwareVersion = GRegConfig.BusRegInfo.SoftwareVersion
                    _AcctingSoftwareYear = GRegConfig.BusRegInfo.SoftwareYear
                    _AcctingSoftwareCountry = GRegConfig.CountryCode


                    fmSplashScreen.Hide()

                    webSoftwareKey.TopLevel = True
                    webSoftwareKey.ShowDialog()

                Else

                    Try
                        fmSplashScreen.Hide()

                        ' Lets the splash finish hiding before the modal registration dialog takes
                        ' over.
                        Application.DoEvents()

                        webRegistration.TopLevel = True
                        webRegistration.ShowDialog()

                    Catch axRegEx1 As Exception
                        ' Logged and rethrown so the outer Catch shows the startup error and the
                        ' Finally block still closes the process.
                        CommonClasses.Logger.log.Error("Error registering application.", axRegEx1)
                        Throw axRegEx1
                    End Try

                    Try
                        If ExitApp = False And ShowDemo = False Then   ' If registration failed or registration returns after key was entered show key window
                            webSoftwareKey.TopLevel = True
                            webSoftwareKey.ShowDialog()
                        End If
                    Catch axRegEx2 As Exception
                        CommonClasses.Logger.log.Error("Error registering application.", axRegEx2)
                        Throw axRegEx2
                    End Try

                End If


            End If
            ' Old mapping files are converted from two earlier locations, the product folder's
            ' Formats and the company folder's product Formats, into the shared FileMappings
            ' folder on each start.
            If ExitApp = False Then
                FileMapping.OldMappingConverter.ConvertOldFileMappings(IO.Directory.GetParent(_ComDataPath).ToString() & "\\Formats\\", _MyAppDataPath & "\\FileMappings\\", ".evretix_f_ba")
                FileMapping.OldMappingConverter.ConvertOldFileMappings(_MyAppDataPath & "\\eZ Account Import\\Formats\\", _MyAppDataPath & "\\FileMappings\\", ".evretix_f_ba")

                '****************Check Subscription Date************************
                If ShowDemo = False Then


                    ' Only non-demo sessions are verified; Expired, GracePeriod, FailVerification
                    ' and NotFound show a message and stop startup, Unknown only logs, and
                    ' Expiring shows a warning but continues.
                    Dim SubStatus As wsEVRETIX.SubscriptionStatus = _SoftwareKey.VerifySubscription(AppConfig.GFIConfig.FSPID, My.Application.Info.ProductName, GRegConfig.BusinessID)
                    Application.DoEvents()

                    ' Set if session is locked is subscription has expired or rejection in initial session must be closed.
                    Select Case SubStatus
                        Case wsEVRETIX.SubscriptionStatus.Expired
                            ' If the subscription has expired.
                            CommonClasses.Logger.log.Info("Subsription has expired.")
                            MsgBox("Your subscription has expired. Please visit PelveTra website, www.PelveTra.com,  to renew your subsription.", MsgBoxStyle.Information, "Subscription Validation")
                            ExitApp = True
                        Case wsEVRETIX.SubscriptionStatus.GracePeriod
                            ' If the subscription has expired.
                            CommonClasses.Logger.log.Info("Subsription Grace period ended.")
                            MsgBox("Your subscription has expired. Please visit PelveTra website, www.PelveTra.com,  to renew your subsription.", MsgBoxStyle.Information, "Subscription Verification")
                            ExitApp = True
                        Case wsEVRETIX.SubscriptionStatus.FailVerification
                            ' If the subscription verfification failed.
                            CommonClasses.Logger.log.Info("Subsription is invalid")
                            MsgBox("Subscription Validation Error.  Please contact support for assistance.", MsgBoxStyle.Information, "Subscription Validation")
                            ExitApp = True
                        ' An unknown status does not set ExitApp, so startup proceeds.
                        Case wsEVRETIX.SubscriptionStatus.Unknown
                            ' If somehow the subscription status is not found.
                            CommonClasses.Logger.log.Info("Subsription has unknown status")
                        Case wsEVRETIX.SubscriptionStatus.NotFound
                            ' If the subscription verfification failed.
                            CommonClasses.Logger.log.Info("Subsription is invalid")
                            MsgBox("This installation has been deactivated.  Please contact support and provide your Business ID: " & GRegConfig.BusinessID.ToString & ".", MsgBoxStyle.Information, "Subscription Validation")
                            ExitApp = True
                        Case wsEVRETIX.SubscriptionStatus.Expiring
                            ' If the subscription verfification failed.
                            CommonClasses.Logger.log.Info("Subsription is expiring")
                            ActImportUIProcess.ShowInformation("SubscriptionWarning")
                    End Select
                End If

                Application.DoEvents()
                ' *************Display Messages**************************
                Try
                    ' A failure fetching or showing messages is logged and does not stop startup.
                    Dim TNMessage As New Messages(GRegConfig.BusinessID, _SoftwareKey.GetSoftwareKey())

                    Application.DoEvents()
                    TNMessage.ShowMessages()
                Catch ex As Exception

                    CommonClasses.Logger.log.Error("Error retrieving messages from Selbemex Systesms.", ex)

                End Try

                Application.DoEvents()

                'Load FI files
                GDataMapper = New DataMapper(My.Settings.SharedDataPath, _SoftwareKey.SoftwareKey)

                'If File does not Need Selection
                ' Check the nbr of configuration files.
                GConfigFileNbr = GDataMapper.DataMapFile_TB.Count
                ' With more than one company data file, the selection dialog must assign
                ' GConfigFileID; with one file, or none, index 0 is used without asking.
                If GConfigFileNbr > 1 Then
                    processingForm.Hide()
                    Dim fmcomany As fmcompanyselect = New fmcompanyselect(GDataMapper.DataMapFile_TB)
                    fmcomany.ShowDialog()

                    ' -1 is the field's initial value, so a dialog that returns without assigning
                    ' an index ends startup.
                    If GConfigFileID = -1 Then
                        ExitApp = True
                    End If
                Else
                    ' Set the GConfigFileID because there is only one and do not display.
                    GConfigFileID = 0
                End If

                Application.DoEvents()

                'If we have selected the company file then continue starting up.
                If ExitApp = False Then

                    ' Shown while settings and bank accounts load, then hidden just before the
                    ' message loop starts.
                    processingForm.Show()
                    processingForm.TopLevel = True

                    Application.DoEvents()

                    ' Initialize Settings
                    ActImportUIProcess.InitializeSettings(GConfigFileID)

                    Application.DoEvents()

                    'Populate drop down
                    ActImportUIProcess.BankAcctList = ActImportUIProcess.GetBankAccts()

                    ' The data source is bound before DisplayMember and ValueMember are set, and
                    ' both show the FullName column.
                    fmAccountSel.ucbCCAccts.DataSource = ActImportUIProcess.BankAcctList

                    Application.DoEvents()


                    ' A single bank account is preselected by its FullName so the user need not
                    ' choose.
                    If ActImportUIProcess.BankAcctList.Count = 1 Then
                        fmAccountSel.ucbCCAccts.Text = ActImportUIProcess.BankAcctList.Rows(0).Item("FullName").ToString()

                    End If

                    fmAccountSel.ucbCCAccts.DisplayMember = "FullName"
                    fmAccountSel.ucbCCAccts.ValueMember = "FullName"


                    ' Shown without an owner, so the account form stands as its own top-level
                    ' window.
                    fmAccountSel.Show(Nothing)

                    Application.DoEvents()

                    fmAccountSel.Activate()
                    fmAccountSel.Focus()

                    ' The getting-started page appears only if both the user setting and the
                    ' import configuration allow it; webGSAcctSel clears DisplaygsReview when the
                    ' user opts out.
                    If My.Settings.DisplaygsReview And AppConfig.GAcctImpConfig.ShowGettingStarted Then

                        webGSAcctSel.SetURL()
                        webGSAcctSel.Show()
                        webGSAcctSel.Focus()
                    End If


                    processingForm.Hide()

                    ' Run without a form does not end when a window closes; the loop continues
                    ' until Application.Exit or ExitThread is called, after which the Finally
                    ' block runs.
                    System.Windows.Forms.Application.Run()

                End If    ' This is the end of the file selection section

            End If


        Catch ex1 As Exception
            ' Also catches the registration errors rethrown above, reporting them as a startup
            ' failure.
            CommonClasses.Logger.log.Error("Exception thrown in the main startup.", ex1)
            MessageBox.Show("The application could not start." & Chr(13) & Chr(13) & ex1.Message, "Startup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            processingForm.Hide()
            ActImportUIProcess.CloseApplication()

        End Try

    End Sub

    'Handles the event of one of unknown exceptions.
    Private Sub MYExceptionHandler(ByVal sender As Object, _
                                   ByVal e As UnhandledExceptionEventArgs)
        ' Builds a quit prompt holding the exception text and stack trace, separated by carriage
        ' returns.
        Dim eMsg As Exception = DirectCast(e.ExceptionObject, Exception)

        Dim Msg1 As String = _
            "There was an unhandled exception. Would you like to quit?" & _
            Chr(13) & Chr(13) & _
            "Exception:" & Chr(13) & eMsg.Message & _
            Chr(13) & Chr(13) & "Call Stack:" & Chr(13) & eMsg.StackTrace & Chr(13) & Chr(13)


        Try
            CommonClasses.Logger.log.Error("Unhandled Exception occured in application.", eMsg)

            ' Yes closes the import process and exits; No simply returns from the handler.
            If MessageBox.Show(Msg1, "Unhandled Exception", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Exclamation) = DialogResult.Yes Then

                ActImportUIProcess.CloseApplication()
                Application.Exit()
            End If
        Catch ex As Exception
            ' If displaying an error message causes an error, we have
            ' bigger problems than we realized. Display a simple text 
            ' message and exit....
            MessageBox.Show("Application could not recover.", _
                            "Unhandled Exception", MessageBoxButtons.OK)
            Application.Exit()
        End Try
    End Sub

    'Handles the event of one of the application's threads has an unhandled exception.
    Private Sub MYThreadHandler(ByVal sender As Object, _
                                ByVal e As ThreadExceptionEventArgs)
        ' Same prompt for exceptions raised on the UI thread; answering No returns and the message
        ' loop keeps running.
        Dim eMsg As Exception = e.Exception
        Dim Msg1 As String = _
            "There was an unhandled exception. Would you like to quit?" & _
            Chr(13) & Chr(13) & _
            "Exception:" & Chr(13) & eMsg.Message & _
            Chr(13) & Chr(13) & "Call Stack:" & Chr(13) & eMsg.StackTrace & Chr(13) & Chr(13)


        Try
            CommonClasses.Logger.log.Error("Unhandled Exception occured in application.", eMsg)

            If MessageBox.Show(Msg1, "Unhandled Exception", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                ActImportUIProcess.CloseApplication()
                Application.Exit()
            End If
        Catch ex As Exception
            ' If displaying an error message causes an error, we have
            ' bigger problems than we realized. Display a simple text 
            ' message and exit....
            MessageBox.Show("Application could not recover.", _
                            "Unhandled Exception", MessageBoxButtons.OK)
            Application.Exit()
        End Try
    End Sub
    ''' <summary>
    ''' Wraps the kernel32 error-mode call; the private constructor leaves only the shared members
    ''' usable.
    ''' </summary>
    Public NotInheritable Class evretixErrorMode
        Private Sub New()
        End Sub


        Private Declare Function GetErrorMode Lib "kernel32.dll" () As ErrorModes

        Private Declare Function SetErrorMode Lib "kernel32.dll" _
            (ByVal uMode As ErrorModes) As ErrorModes

        ''' <summary>
        ''' Replaces the whole process error mode with SEM_FAILCRITICALERRORS alone, clearing any
        ''' other flags.
        ''' </summary>
        Public Shared Sub SetError()
            SetErrorMode(ErrorModes.SEM_FAILCRITICALERRORS)
        End Sub

        ''' <summary>
        ''' Flag values match the Win32 SEM_ constants, and UInteger matches the native UINT
        ''' parameter.
        ''' </summary>
        <Flags()> Public Enum ErrorModes As UInteger
            SYSTEM_DEFAULT = &H0
            SEM_FAILCRITICALERRORS = &H1
            SEM_NOALIGNMENTFAULTEXCEPT = &H4
            SEM_NOGPFAULTERRORBOX = &H2
            SEM_NOOPENFILEERRORBOX = &H8000
        End Enum
    End Class


    ''' <summary>
    ''' Company-level data folder derived in Main, used for logs, the audit log, registration and
    ''' default shared data.
    ''' </summary>
    Public _MyAppDataPath As String

    ''' <summary>
    ''' Index of the chosen company data file; -1 means none has been chosen.
    ''' </summary>
    Public GConfigFileID As Integer = -1
    Public GConfigFileNbr As Integer = 0


    Public GQBCompaniesFile As New CompanyFilesDataTable

    ''' <summary>
    ''' Set to True to stop startup at the next gate.
    ''' </summary>
    Public ExitApp As Boolean
    ''' <summary>
    ''' When True, the subscription check and the key dialog after registration are skipped.
    ''' </summary>
    Public ShowDemo As Boolean


    Public GDataMapper As DataMapper
    Public GDataMapForm As DataMapperForm

    Public GDemoImportNbr As Integer = 0

    Public GSettingsFile As New ImportSettingsDataTable

    ''' <summary>
    ''' Read from the registration file in Main; its BusinessID feeds the subscription check and
    ''' messages.
    ''' </summary>
    Public GRegConfig As RegConfiguration.RegistrationConfig

    Public GCSVFileFormat As String

    Public _HelpFile As String

    ''' <summary>
    ''' Filled from the registration file after the key or registration step.
    ''' </summary>
    Public _AcctingSoftwareVersion As String
    Public _AcctingSoftwareYear As String
    Public _AcctingSoftwareCountry As String

    Public _SoftwareKey As SoftwareKey
    Public G_AuditLog As AuditLog.AuditLogger
    Public G_AuditlogTable As AuditLog.AuditLogDS.AuditLogDataTable
End Module
