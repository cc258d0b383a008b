Imports System.IO
Imports Xunit
Imports eZ_Account_Import
Imports RegCommon
Imports EVRETIX.DataMap
Imports VelvoTix.CommonClasses

''' <summary>The start-up flow of StartUp.Main and the steps after the key check, each through the
''' code StartUp calls.</summary>
Public Class StartUpTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own uniquely named temp folder for registration files, mappings, messages
    ''' and settings; Dispose deletes it recursively.
    ''' </summary>
    Private ReadOnly _Dir As String = Path.Combine(Path.GetTempPath(), "ezt" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The product name is read once and used to name the registration and key files and to fill
    ''' the registration.
    ''' </summary>
    Private ReadOnly _Product As String

    Public Sub New()
        TestEnv.Init()
        Directory.CreateDirectory(_Dir)
        _Product = Application.ProductName
        ' ExitApp and ShowDemo are static and would carry over from an earlier test, so they are
        ' reset before each test.
        StartUp.ExitApp = False
        StartUp.ShowDemo = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_Dir, True)
    End Sub

    ''' <summary>The data folder StartUp.Main works in: two levels above the application data folder.</summary>
    Private Shared Function StartDataPath() As String
        Dim cfg As New AppConfig
        cfg.GetConfiguration()
        ' Reading the configuration decides between the per-user and shared app data folder. Those
        ' paths end in company, product and version folders, so two parents up gives the
        ' company-level folder where Main looks for the .reg and .key files.
        Dim comData As String = If(AppConfig.GFIConfig.IsUserDataStore, Application.UserAppDataPath, Application.CommonAppDataPath)
        Return Directory.GetParent(Directory.GetParent(comData).FullName).FullName
    End Function

    ''' <summary>Runs StartUp.Main on a thread of its own, closing each window it opens; returns the
    ''' windows seen.</summary>
    Private Shared Function RunStart() As List(Of String)
        Dim seen As New List(Of String)
        ' Main runs on its own STA thread, as WinForms windows require, and Join blocks the test
        ' until Main returns. The list is filled only inside that thread and read after Join, so
        ' it is never shared while Main runs.
        Dim t As New Threading.Thread(Sub()
                                          Using w As New FormWatcher()
                                              StartUp.Main()
                                              seen.AddRange(w.Seen)
                                          End Using
                                      End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        ' Under Mono the closing Application.Exit also posts a quit to the first window thread; it is
        ' taken here so the next window opened on that thread is not closed by it.
        Application.DoEvents()
        Return seen
    End Function

    Private Function Registration(ByVal path As String) As RegConfiguration.RegistrationConfig
        Dim reg As New RegConfiguration.RegistrationConfig
        ' BusinessRegInfo is a structure, so all its fields are set before it is assigned to the
        ' registration; that assignment copies it, and later changes to info would not reach
        ' reg.BusRegInfo.
        Dim info As CommonStructs.BusinessRegInfo = Nothing
        info.BusinessName = "Sample Company"
        info.SoftwareVersion = "QuickBooks Pro"
        info.SoftwareYear = "2009"
        reg.BusRegInfo = info
        reg.Addr = New Address
        reg.Addr.SetFullAddress("1 Main St", "", "Springfield", "IL", "62701", "US")
        reg.BusinessID = 42
        reg.CountryCode = "US"
        reg.ProductName = _Product
        ' Sets the folder where Write saves the registration file.
        reg.SetPath(path)
        Return reg
    End Function

    ''' <summary>
    ''' Deleting both files, named from the product name without spaces, leaves Main with no
    ''' registration. It shows the registration window but not the key window, sets ExitApp when
    ''' that closes, and still writes its start-up log and audit log.
    ''' </summary>
    <Fact>
    Public Sub Start_WithoutRegistration_ShowsRegistrationWindow_AndClosingItEnds()
        Dim dataPath As String = StartDataPath()
        For Each ext As String In {".reg", ".key"}
            File.Delete(Path.Combine(dataPath, _Product.Replace(" ", "") & ext))
        Next

        Dim seen As List(Of String) = RunStart()
        Assert.True(seen.Any(Function(n) n.StartsWith("webRegistration:")), String.Join(", ", seen))
        Assert.False(seen.Any(Function(n) n.StartsWith("webSoftwareKey:")))

        Assert.True(StartUp.ExitApp)
        ' The log is read through ReadShared because the logger may still hold it open for
        ' writing.
        Assert.Contains("Started Application", ReadShared(Path.Combine(StartUp._MyAppDataPath, "acctImport-Log.log")))
        Assert.True(File.Exists(Path.Combine(StartUp._MyAppDataPath, "AuditLog.log")))
    End Sub

    ''' <summary>
    ''' With a registration written to Main's data folder but no key, Main skips registration and
    ''' shows the key window, taking the accounting software version from the registration. Finally
    ''' deletes the file so other tests start unregistered.
    ''' </summary>
    <Fact>
    Public Sub Start_Registered_WithoutValidKey_ShowsKeyWindow()
        Dim dataPath As String = StartDataPath()
        Dim reg As RegConfiguration.RegistrationConfig = Registration(dataPath)
        reg.Write()
        Try
            Dim seen As List(Of String) = RunStart()
            Assert.True(seen.Any(Function(n) n.StartsWith("webSoftwareKey:")), String.Join(", ", seen))
            Assert.False(seen.Any(Function(n) n.StartsWith("webRegistration:")))
            Assert.True(StartUp.ExitApp)
            Assert.Equal("QuickBooks Pro", StartUp._AcctingSoftwareVersion)
        Finally
            File.Delete(RegConfiguration.RegFileName(_Product, dataPath))
        End Try
    End Sub

    <Fact>
    Public Sub Registration_WrittenFile_IsReadBack()
        Dim version As String = "", year As String = ""
        ' HasRegistered fills version and year from the registration it finds; on the empty folder
        ' it returns False first.
        Assert.False(HasRegistered(_Product, _Dir, version, year))
        Registration(_Dir).Write()

        Assert.True(HasRegistered(_Product, _Dir, version, year))
        Assert.Equal({"QuickBooks Pro", "2009"}, {version, year})
        Dim back As RegConfiguration.RegistrationConfig = RegConfiguration.ReadRegistrationConfigFromFile(_Product, _Dir)
        Assert.Equal({"Sample Company", "Springfield", "US"}, {back.BusRegInfo.BusinessName, back.Addr.City, back.CountryCode})
        Assert.Equal(42, back.BusinessID)
        ' Registration never sets MAC, yet it is not empty when read back, so writing or reading
        ' the file fills it in.
        Assert.False(String.IsNullOrEmpty(back.MAC))
    End Sub

    <Fact>
    Public Sub GetConfiguration_WithoutConfigFiles_ShowsMessage_AndThrows()
        Dim shipped As String = Path.GetDirectoryName(GetType(Configuration).Assembly.Location)
        Dim moved As New List(Of String)
        ' Both configuration files are searched for beside the assembly and in the folder above
        ' common app data. Each one found is renamed to ".hidden" and recorded, so Finally
        ' restores exactly those even if an assertion fails.
        For Each name As String In {Configuration.FIBrandingFile, Configuration.AcctImportFile}
            For Each folder As String In {shipped, Directory.GetParent(Application.CommonAppDataPath).FullName}
                Dim f As String = Path.Combine(folder, name)
                If File.Exists(f) Then
                    File.Move(f, f & ".hidden")
                    moved.Add(f)
                End If
            Next
        Next
        Try
            Using w As New FormWatcher()
                ' With no configuration files, GetConfiguration shows exactly one message window
                ' and then throws an IOException or a subclass.
                Assert.ThrowsAny(Of IOException)(Sub() Call New AppConfig().GetConfiguration())
                Assert.True(w.Seen.Count = 1, String.Join(", ", w.Seen))
            End Using
        Finally
            For Each f As String In moved
                File.Move(f & ".hidden", f)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Subscription_IsRefused_BySubscriptionService()
        Dim key As New SoftwareKey(_Product, _Dir, False)
        ' For these values the subscription check returns FailVerification, and the product's key
        ' is then not valid.
        Assert.Equal(wsEVRETIX.SubscriptionStatus.FailVerification, key.VerifySubscription(7, _Product, 42))
        Assert.False(key.IsValidSoftwareKey(_Product))
    End Sub

    <Fact>
    Public Sub OldLayoutMappings_AreConvertedIntoFileMappings()
        ' One old mapping row is written as XML to Bank.evretix in the old Formats folder. The
        ' converter must produce Bank.evretix_f_ba in FileMappings, keeping the base name and
        ' taking the given extension.
        Dim old As String = Path.Combine(_Dir, "eZ Account Import", "Formats")
        Directory.CreateDirectory(old)
        Dim t As New EVRETIXCommon.TranMappings.ExcelCSVMappingDataTable
        Dim r As EVRETIXCommon.TranMappings.ExcelCSVMappingRow = t.NewExcelCSVMappingRow()
        r.MappingName = "Amount" : r.QBItemName = "Amount" : r.ColumnName = "A2" : r.IsVisible = True
        t.AddExcelCSVMappingRow(r)
        t.WriteXml(Path.Combine(old, "Bank.evretix"))

        FileMapping.OldMappingConverter.ConvertOldFileMappings(_Dir & "\\eZ Account Import\\Formats\\", _Dir & "\\FileMappings\\", ".evretix_f_ba")

        Assert.True(File.Exists(Path.Combine(_Dir, "FileMappings", "Bank.evretix_f_ba")))
    End Sub

    <Fact>
    Public Sub Messages_NewOnesAreShownOnce()
        Dim folder As String = Path.Combine(_Dir, "messages")
        ' The message folder has one subfolder per ID holding text files. The first line becomes
        ' the window title ("Notice"), and the environment variable points the message service at
        ' this folder.
        Directory.CreateDirectory(Path.Combine(folder, "4242"))
        File.WriteAllLines(Path.Combine(folder, "4242", "m1.txt"), {"Notice", "Maintenance tonight."})
        Environment.SetEnvironmentVariable(MessageClass.wsMessages.MessageService.FolderSetting, folder)
        Dim msgs As New MessageClass.Messages(4242, "")
        ' The shown-messages record is deleted so the message counts as new. The second
        ' ShowMessages call then finds it recorded and shows nothing, giving one Notice window in
        ' total.
        File.Delete(msgs.ShownFile)
        Try
            Using w As New FormWatcher()
                msgs.ShowMessages()
                msgs.ShowMessages()
                Assert.Equal(1, w.Seen.Where(Function(s) s.EndsWith(": Notice")).Count())
            End Using
        Finally
            Environment.SetEnvironmentVariable(MessageClass.wsMessages.MessageService.FolderSetting, Nothing)
            File.Delete(msgs.ShownFile)
        End Try
    End Sub

    ''' <summary>
    ''' Naming companies 0 and 3 creates two company entries, and one alias is saved for company 3
    ''' only. A fresh DataMapper is returned so the state is read from disk with no aliases loaded
    ''' yet, and the branding configuration is reset to a new default.
    ''' </summary>
    Private Function TwoCompanies() As DataMapper
        Dim dm As New DataMapper(_Dir, "")
        dm.UpdateDescription(0, "Alpha")
        dm.UpdateDescription(3, "Beta")
        dm.ReadDataMapFile("3")
        dm.DataMap_TB.AddDataMapsRow("COFFEE", "Corner Cafe", "Meals", "", "", "Contains", "", "", "", "", "")
        dm.SaveDataMap()
        AppConfig.GFIConfig = New Configuration.FIBrandingConfig
        Return New DataMapper(_Dir, "")
    End Function

    <Fact>
    Public Sub CompanySelect_Cancel_ConfirmedExit_SetsNoConfig()
        StartUp.GDataMapper = TwoCompanies()
        Assert.Equal(2, StartUp.GDataMapper.DataMapFile_TB.Count)
        ' Starting at 0 shows that the -1 afterwards comes from the dialog: Cancel asks for
        ' confirmation under the title Missing Required Information, and answering Yes sets no
        ' company.
        StartUp.GConfigFileID = 0
        Using w As New FormWatcher(Function(f)
                                       If TypeOf f Is fmcompanyselect Then Return FormWatcher.Click(f, "Cancel")
                                       Return f.Text = "Missing Required Information" AndAlso FormWatcher.Click(f, "Yes")
                                   End Function)
            Dim fm As New fmcompanyselect(StartUp.GDataMapper.DataMapFile_TB)
            Assert.Equal(DialogResult.Cancel, fm.ShowDialog())
            Assert.True(StartUp.GConfigFileID = -1, String.Join(", ", w.Seen))
        End Using
    End Sub

    <Fact>
    Public Sub CompanySelect_OK_ReadsThatCompanysAliases()
        StartUp.GDataMapper = TwoCompanies()
        Assert.Equal(0, StartUp.GDataMapper.DataMap_TB.Rows.Count)
        Using w As New FormWatcher(Function(f)
                                       Dim fm As fmcompanyselect = TryCast(f, fmcompanyselect)
                                       If fm Is Nothing Then Return False
                                       ' Selecting company 3 and pressing OK stores 3 as the
                                       ' current company and loads its aliases, which were empty
                                       ' just before.
                                       fm.cbCompanyFile.SelectedValue = 3
                                       Return FormWatcher.Click(f, "OK")
                                   End Function)
            Call New fmcompanyselect(StartUp.GDataMapper.DataMapFile_TB).ShowDialog()
        End Using
        Assert.Equal(3, StartUp.GConfigFileID)
        Assert.Equal("Corner Cafe", StartUp.GDataMapper.DataMap_TB.Rows(0)("Payee"))
    End Sub

    ''' <summary>
    ''' "COFFEE SHOP 12" contains "coffee" despite the different case, so it takes the alias payee
    ''' and the Meals account, though its class stays empty. "RENT MAY" fails the Exact rule for
    ''' "RENT", so as a withdrawal it gets only the default Ask My Accountant. The 1200 deposit gets
    ''' the default Sales.
    ''' </summary>
    <Fact>
    Public Sub MatchTransactions_AppliesFirstFittingAlias_ThenDefaults()
        Dim dm As New DataMapper(_Dir, "")
        dm.DataMap_TB.AddDataMapsRow("coffee", "Corner Cafe", "Meals", "Travel", "", "Contains", "", "", "", "", "")
        dm.DataMap_TB.AddDataMapsRow("RENT", "Landlord", "Rent", "", "", "Exact", "", "", "", "", "")
        Dim t As New CommonTables.BankTransactionsDataTable
        For Each v As Object() In {New Object() {"COFFEE SHOP 12", -4.5D}, New Object() {"RENT MAY", -900D}, New Object() {"PAYROLL", 1200D}}
            t.AddBankTransactionsRow(Date.Today, "Check", CDec(v(1)), "", "", "", "Checking", False, "", CStr(v(0)), "", "", "", "", "", "", "", "", "", False, False, False, "")
        Next

        dm.MatchTransactions(t, "", "Ask My Accountant", "Sales", "", False)

        Dim cell = Function(i As Integer, c As String) t.Rows(i)(c).ToString()
        Assert.Equal({"Corner Cafe", "Meals", ""}, {cell(0, "Payee"), cell(0, "Account"), cell(0, "TranClass")})
        Assert.Equal({"", "Ask My Accountant"}, {cell(1, "Payee"), cell(1, "Account")})
        Assert.Equal("Sales", cell(2, "Account"))
    End Sub

    ''' <summary>Behind the key check, as StartUp leaves it: registration read, QuickBooks release known,
    ''' data maps loaded; QuickBooks is the QBFC stand-in over a copy of its sample company (or a
    ''' missing file).</summary>
    Private Sub BehindTheKeyCheck(ByVal companyFile As String)
        Call New AppConfig().GetConfiguration()
        If companyFile IsNot Nothing Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleCompany.xml"), companyFile)
        ' Passing Nothing points QuickBooks at none.xml, which is never created, so the connection
        ' cannot open a company.
        Environment.SetEnvironmentVariable("QBFC_COMPANY_FILE", If(companyFile, Path.Combine(_Dir, "none.xml")))
        Global.eZ_Account_Import.My.MySettings.Default.SharedDataPath = _Dir
        StartUp.GRegConfig = Registration(_Dir)
        StartUp._AcctingSoftwareVersion = "QuickBooks Pro"
        StartUp._AcctingSoftwareYear = "2009"
        StartUp._AcctingSoftwareCountry = "US"
        StartUp.GDataMapper = New DataMapper(_Dir, "")
        ' Clearing the provider and bank list makes InitializeSettings create the connection and
        ' load the accounts itself.
        ActImportUIProcess.GAcctSoftProvider = Nothing
        ActImportUIProcess.BankAcctList = Nothing
    End Sub

    ''' <summary>
    ''' Answers only the prompt titled Information by pressing OK, and returns False for any other
    ''' window.
    ''' </summary>
    Private Shared Function AnswerAccessPrompt(ByVal f As Form) As Boolean
        Return f.Text = "Information" AndAlso FormWatcher.Click(f, "OK")
    End Function

    <Fact>
    Public Sub InitializeSettings_FirstCompany_ConnectsThroughFactory_AndWritesDefaults()
        BehindTheKeyCheck(Path.Combine(_Dir, "company.xml"))
        Try
            Using w As New FormWatcher(AddressOf AnswerAccessPrompt)
                ActImportUIProcess.InitializeSettings(0)
                Assert.False(w.Saw("webQBError"), String.Join(", ", w.Seen))
            End Using
            Dim company As DataRow = Configuration.ReadQBSettings(_Dir).Rows(0)
            Assert.Equal({"0", "Sample Company", "QuickBooks Pro", "2009"}, {company("ConfigID").ToString(), company("CompanyName").ToString(), company("Version").ToString(), company("Year").ToString()})
            Assert.Equal("Sample Company", StartUp.GDataMapper.DataMapFile_TB.Rows.Find(0)("DisplayName"))
            Dim settings As DataRow = Configuration.ReadImportSettings(_Dir).Rows(0)
            Assert.Equal({"21", "False", "True"}, {settings("MatchRange").ToString(), settings("UseVAT").ToString(), settings("MatchRefNo").ToString()})
            Dim accounts As IEnumerable(Of String) = ActImportUIProcess.GetBankAccts().Rows.Cast(Of DataRow)().Select(Function(r) r("FullName").ToString())
            Assert.Equal({"Checking", "Savings"}, accounts)
        Finally
            ActImportUIProcess.CloseAcctSoftware()
            Environment.SetEnvironmentVariable("QBFC_COMPANY_FILE", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub InitializeSettings_FurtherCompany_IsAddedThroughAddModQBFile()
        BehindTheKeyCheck(Path.Combine(_Dir, "company.xml"))
        Try
            Using w As New FormWatcher(AddressOf AnswerAccessPrompt)
                ActImportUIProcess.InitializeSettings(0)
            End Using
            ActImportUIProcess.CloseAcctSoftware()
            Dim keptOpen As Boolean
            Using w As New FormWatcher(Function(f)
                                           If f.GetType().Name <> "AddModQBFile" Then Return AnswerAccessPrompt(f)
                                           For Each field As String() In {({"TB_CompanyName", "Second Shop"}), ({"TB_description", "Second shop's books"}), ({"CB_QBVersion", "QuickBooks Pro"}), ({"CB_QBYear", "2010"})}
                                               f.Controls.Find(field(0), True)(0).Text = field(1)
                                           Next
                                           ' BeginInvoke runs the clicks after the callback
                                           ' returns, once the dialog's message loop is running.
                                           ' The first accept, with the file box still empty, must
                                           ' leave the dialog open with no result; the second
                                           ' accept, with the file filled in, saves company 1.
                                           f.BeginInvoke(New MethodInvoker(Sub()
                                                                               ' The file is still empty: "Missing Information", and the dialog stays open.
                                                                               f.AcceptButton.PerformClick()
                                                                               keptOpen = f.Visible AndAlso f.DialogResult = DialogResult.None
                                                                               f.Controls.Find("TB_File", True)(0).Text = Path.Combine(_Dir, "company.xml")
                                                                               f.AcceptButton.PerformClick()
                                                                           End Sub))
                                           Return True
                                       End Function)
                ActImportUIProcess.InitializeSettings(1)
                Assert.True(w.Seen.Contains("MessageBoxForm: Missing Information") AndAlso keptOpen, String.Join(", ", w.Seen))
            End Using
            Dim added As DataRow() = Configuration.ReadQBSettings(_Dir).Select("ConfigID = 1")
            Assert.Equal({"Second Shop", "QuickBooks Pro", "2010", "US", Path.Combine(_Dir, "company.xml")}, {added(0)("CompanyName").ToString(), added(0)("Version").ToString(), added(0)("Year").ToString(), added(0)("Country").ToString(), added(0)("FullFileName").ToString()})
            Assert.Equal("Second Shop", StartUp.GDataMapper.DataMapFile_TB.Rows.Find(1)("DisplayName"))
            ' At the next start the saved company opens without the dialog.
            ActImportUIProcess.CloseAcctSoftware()
            Using w As New FormWatcher()
                ActImportUIProcess.InitializeSettings(1)
                Assert.Empty(w.Seen)
            End Using
            Assert.Equal({"Checking", "Savings"}, ActImportUIProcess.GetBankAccts().Rows.Cast(Of DataRow)().Select(Function(r) r("FullName").ToString()))
        Finally
            ActImportUIProcess.CloseAcctSoftware()
            Environment.SetEnvironmentVariable("QBFC_COMPANY_FILE", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub InitializeSettings_QuickBooksNotReachable_ShowsErrorPage_AndSavesNothing()
        BehindTheKeyCheck(Nothing)
        Try
            Using w As New FormWatcher(AddressOf AnswerAccessPrompt)
                Assert.ThrowsAny(Of Exception)(Sub() ActImportUIProcess.InitializeSettings(0))
                Assert.True(w.Saw("webQBError"), String.Join(", ", w.Seen))
            End Using
            Assert.Equal(0, Configuration.ReadQBSettings(_Dir).Rows.Count)
            Assert.False(File.Exists(Path.Combine(_Dir, Configuration.ImportSettingsFile)))
        Finally
            Environment.SetEnvironmentVariable("QBFC_COMPANY_FILE", Nothing)
        End Try
    End Sub

    Private Shared Function ReadShared(ByVal file As String) As String
        ' FileShare.ReadWrite lets the file be read while another stream still has it open for
        ' writing.
        Using s As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New StreamReader(s)
            Return r.ReadToEnd()
        End Using
    End Function
End Class
