Imports System.IO
Imports Xunit
Imports eZ_Account_Import
Imports EVRETIX.DataMap
Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables

''' <summary>The side windows of the program: preferences, key entry and demo, audit log, format
''' picker, aliases, splits and the vendor/customer window.</summary>
Public Class FormsTests
    Implements IDisposable

    ''' <summary>
    ''' Per-instance temp folder used as the shared data path, the alias store and the audit log
    ''' folder.
    ''' </summary>
    Private ReadOnly _Dir As String = Path.Combine(Path.GetTempPath(), "ezf" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' The windows read global state on StartUp, AppConfig and ActImportUIProcess, so each
        ' instance resets it and tests do not depend on their order.
        TestEnv.Init()
        Directory.CreateDirectory(_Dir)
        Call New AppConfig().GetConfiguration()
        ' Demo and exit flags start False so later checks see only what a window sets.
        StartUp.ShowDemo = False
        StartUp.ExitApp = False
        eZ_Account_Import.My.MySettings.Default.SharedDataPath = _Dir
        ' A data mapper on the empty folder starts with no aliases.
        StartUp.GDataMapper = New DataMapper(_Dir, "")
        StartUp._AcctingSoftwareCountry = "US"
        StartUp.GSettingsFile = New ImportSettingsDataTable
        ' Loads the settings of configuration 0 from the fresh table into CurrentSettings.
        ActImportUIProcess.InitializeConfigSettings(0)
        ActImportUIProcess.PayeeList = New ComboDisplayDataTable
        ' One known vendor payee, used by the preferences and duplicate-vendor tests.
        ActImportUIProcess.PayeeList.AddComboDisplayRow("Corner Cafe", "Corner Cafe", "Vendors", 0, 1)
        ActImportUIProcess.ClassList = New ClassesDataTable
        ActImportUIProcess.AcctList = New AccountsDataTable
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The provider set by the payee import test is released so the next instance starts
        ' without one.
        ActImportUIProcess.GAcctSoftProvider = Nothing
        Directory.Delete(_Dir, True)
    End Sub

    <Fact>
    Public Sub Preferences_SaveThenLoad_KeepsTheChoices()
        Dim fm As New fmPreferences
        fm.UKFormatRB.Checked = True
        ' Value 2 of the clearing list shows as Cleared.
        fm.Cleared_CB.SelectedValue = 2
        fm.rbAcctYes.Checked = True
        fm.rbtnExactYes.Checked = True
        fm.MatchDays.Value = 5
        fm.nudQBDays.Value = 45
        fm.payeecbox.Checked = True
        fm.ucbPayee.Text = "Corner Cafe"
        fm.TB_DataMapLoc.Text = _Dir
        fm.Show()
        ' Save runs while a FormWatcher is active, so any window it opens is handled by the
        ' watcher.
        Using w As New FormWatcher()
            fm.ubSave.PerformClick()
        End Using

        ' A fresh settings table and InitializeConfigSettings read the saved settings back, and a
        ' new window loads its controls from them.
        StartUp.GSettingsFile = New ImportSettingsDataTable
        ActImportUIProcess.InitializeConfigSettings(0)
        Dim again As New fmPreferences
        Assert.True(again.UKFormatRB.Checked)
        Assert.Equal("Cleared", again.Cleared_CB.Text)
        ' CurrentSettings keeps the clearing status as its text, not its list value.
        Assert.Equal("Cleared", ActImportUIProcess.CurrentSettings.CleaingStatus)
        Assert.True(again.rbAcctYes.Checked)
        Assert.True(again.rbtnExactYes.Checked)
        Assert.Equal(5D, again.MatchDays.Value)
        Assert.Equal(45D, again.nudQBDays.Value)
        Assert.Equal("Corner Cafe", again.ucbPayee.Text)
    End Sub

    <Fact>
    Public Sub Preferences_ShowTheFirstRunClearingStatus()
        ' The settings row made when the file holds no row for the company says "1".
        ActImportUIProcess.CurrentSettings.CleaingStatus = "1"
        ' A stored status of 1 shows as Pending in the list.
        Assert.Equal("Pending", New fmPreferences().Cleared_CB.Text)
    End Sub

    Private Function KeyWindow() As fmSoftwareKey
        ' The key store lives in the test folder, so each test starts with a full demo count.
        StartUp._SoftwareKey = New RegCommon.SoftwareKey(Application.ProductName, _Dir, False)
        StartUp.GRegConfig = New RegCommon.RegConfiguration.RegistrationConfig With {.BusinessID = 42}
        Dim fm As New fmSoftwareKey
        fm.Show()
        Return fm
    End Function

    <Fact>
    Public Sub Demo_CountsDownAndStopsAtZero()
        Dim fm As fmSoftwareKey = KeyWindow()
        Using w As New FormWatcher()
            ' Each of the MaxDemoUses clicks sets ShowDemo; the window is shown again before each
            ' click.
            For i As Integer = 1 To RegCommon.SoftwareKey.MaxDemoUses
                StartUp.ShowDemo = False
                fm.Show()
                fm.DemoBtn.PerformClick()
                Assert.True(StartUp.ShowDemo)
            Next
            ' One more click after the last use leaves ShowDemo False and no uses left.
            StartUp.ShowDemo = False
            fm.DemoBtn.PerformClick()
            Assert.False(StartUp.ShowDemo)
            Assert.Equal(0, StartUp._SoftwareKey.DemoUsesLeft(Application.ProductName))
        End Using
    End Sub

    <Fact>
    Public Sub KeyEntry_RefusedKey_IsNotSaved()
        Dim fm As fmSoftwareKey = KeyWindow()
        ' A key the check refuses leaves the window open and stores nothing.
        fm.Key1TB.Text = "ABCD" : fm.Key2TB.Text = "EFGH" : fm.Key3TB.Text = "JKLM" : fm.Key4TB.Text = "NPQR"
        Using w As New FormWatcher()
            fm.EnterKeyBtn.PerformClick()
        End Using
        Assert.True(fm.Visible)
        Assert.False(StartUp._SoftwareKey.IsValidSoftwareKey(Application.ProductName))
    End Sub

    <Fact>
    Public Sub AuditLogViewer_ListsTheWrittenEntries()
        ' The audit log file is written in the test folder.
        StartUp.G_AuditLog = New AuditLog.AuditLogger(_Dir, "AuditLog.log")
        StartUp.G_AuditLog.Write("", "me", 0, "pc", #1/2/2024#, "Add Vendor", "Corner Cafe", 0, 0, "", "")
        StartUp.G_AuditLog.Write("T1", "me", 0, "pc", #1/3/2024#, "Import Transaction", "Rent", -900, 0, "Checking", "")
        Dim fm As New fmauditlog
        fm.LoadLog()
        Assert.Equal(2, fm.dgvLog.Rows.Count)
        ' The later entry is listed first.
        Assert.Equal("Import Transaction", fm.dgvLog.Rows(0).Cells("Action").Value)
    End Sub

    Private Function Formats(ParamArray names As String()) As String
        ' With the user data store on, formats are looked up in a formats folder beside the user's
        ' app data folder; it is emptied first so only these files are found.
        AppConfig.GFIConfig.IsUserDataStore = True
        Dim folder As String = Path.Combine(Directory.GetParent(Application.UserAppDataPath).FullName, "formats")
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        For Each n As String In names
            ' Empty files suffice, since only the names are matched.
            File.WriteAllText(Path.Combine(folder, n & ".evretix"), "")
        Next
        Return folder
    End Function

    <Fact>
    Public Sub FormatPicker_OneMatchingFormat_IsTakenWithoutAsking()
        Dim folder As String = Formats("MyBank_Checking", "Other_Card")
        Try
            Dim fm As New GettingStarted_XLS_CVS
            Using w As New FormWatcher()
                ' Exactly one format name matches the bank name, so it is taken and no window
                ' opens.
                fm.GetFormat("MyBank")
                Assert.Empty(w.Seen)
            End Using
            Assert.Equal(Path.Combine(folder, "MyBank_Checking.evretix"), fm.SelectedFormat)
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub FormatPicker_SeveralFormats_AsksTheUser()
        Dim folder As String = Formats("MyBank_Checking", "Other_Card")
        Try
            Dim fm As New GettingStarted_XLS_CVS
            Using w As New FormWatcher(Function(f)
                                           ' The callback acts only on the picker: it sets the
                                           ' chosen format, then closes the picker with its own
                                           ' close button.
                                           If f IsNot fm Then Return False
                                           fm.ucFileFormat.Value = Path.Combine(folder, "Other_Card.evretix")
                                           Return FormWatcher.Click(f, fm.CloseBtn.Text)
                                       End Function)
                ' An empty bank name matches both formats, so the picker is shown.
                fm.GetFormat("")
                Assert.True(w.Saw("GettingStarted_XLS_CVS"))
            End Using
            Assert.Equal(Path.Combine(folder, "Other_Card.evretix"), fm.SelectedFormat)
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub FormatPicker_FormatsUnreadable_FallsBackToTheStandardFormat()
        Dim fm As New GettingStarted_XLS_CVS
        Dim config = AppConfig.GFIConfig
        ' With GFIConfig set to Nothing the picker falls back to the standard format in the
        ' program's formats folder; Finally restores the config.
        AppConfig.GFIConfig = Nothing
        Try
            fm.GetFormat("MyBank")
        Finally
            AppConfig.GFIConfig = config
        End Try
        Assert.EndsWith("formats\_EVRETIX-Standard_Format_N.evretix", fm.SelectedFormat)
    End Sub

    <Fact>
    Public Sub Alias_Added_IsAppliedToTheNextImport()
        Dim fm As New fmAddAlias
        ' An alias with no memo text is refused with a message; with memo text it saves and
        ' returns an empty string.
        fm.SetInfo("", "Corner Cafe", "Meals", "", "")
        Assert.NotEqual("", fm.SaveAlias())
        fm.SetInfo("COFFEE", "Corner Cafe", "Meals", "", "")
        Assert.Equal("", fm.SaveAlias())

        ' A new mapper reads the saved aliases back from the folder.
        StartUp.GDataMapper = New DataMapper(_Dir, "")
        Dim t As New BankTransactionsDataTable
        t.AddBankTransactionsRow(Date.Today, "Check", -4.5D, "", "", "", "Checking", False, "", "COFFEE SHOP 12", "", "", "", "", "", "", "", "", "", False, False, False, "")
        ' The memo begins with the alias text, so the row takes the alias's payee and account.
        ActImportUIProcess.MatchSavedTransactions(t)
        Assert.Equal({"Corner Cafe", "Meals"}, {t(0).Payee, t(0).Account})
    End Sub

    <Fact>
    Public Sub Alias_Deleted_IsGoneAfterSaveAndRestart()
        ' Two aliases are saved through the process module before the window opens.
        ActImportUIProcess.AddAlias("COFFEE", "Corner Cafe", "", "Meals", "")
        ActImportUIProcess.AddAlias("RENT", "Corner Cafe", "", "Rent", "")
        Dim fm As New fmAliases
        fm.Show()
        ' The first row, COFFEE, is selected and deleted, then the list is saved.
        fm.dgvAliases.CurrentCell = fm.dgvAliases.Rows(0).Cells("Payee")
        fm.btnDelete.PerformClick()
        fm.btnSave.PerformClick()

        StartUp.GDataMapper = New DataMapper(_Dir, "")
        ' A new mapper reads only the remaining alias from disk; the Memo column holds the alias
        ' text.
        Assert.Equal({"RENT"}, StartUp.GDataMapper.DataMap_TB.Rows.Cast(Of DataRow).Select(Function(r) r("Memo").ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub ImportPayees_VendorLayoutMadeInTheEditor_AddsTheVendors()
        ' The import window tests' set-up: the program on a copy of the sample company.
        Using New ImportWindowTests()
            ' The product name the provider factory expects.
            ActImportUIProcess.QBVersion = "QuickBooks Pro"
            Dim csv As String = Path.Combine(_Dir, "vendors.csv")
            File.WriteAllText(csv, "Vendor,Company,Street,City,State,Zip,Account No" & vbLf &
                "Harbor Dairy,Harbor Dairy LLC,12 Pier Rd,Portland,ME,04101,HD-100" & vbLf &
                "Pine Tree Eggs,Pine Tree Farms,3 Coop Ln,Bangor,ME,04401,PT-200" & vbLf &
                "Bay Packaging,Bay Packaging Inc,77 Box St,Augusta,ME,04330,BP-300" & vbLf)
            ' Maps each editor field to a column written as its 1-based position and its header.
            Dim columns As New Dictionary(Of String, String) From {{"Name", "1: Vendor"}, {"Company", "2: Company"}, {"Address 1", "3: Street"},
                {"City", "4: City"}, {"State", "5: State"}, {"Postal Code", "6: Zip"}, {"Account No", "7: Account No"}}
            Dim sel As New fmAccountSel
            sel.Show()
            Using w As New FormWatcher(Function(f)
                                           ' Each window of the chain is driven as it opens:
                                           ' mapping list, mapping name, column editor, then the
                                           ' file dialog.
                                           Select Case f.GetType().Name
                                               Case "fmSelectFileMapping" : Return FormWatcher.Click(f, "New...")
                                               Case "fmEnterFileMappingName"
                                                   f.Controls.OfType(Of TextBox)().First().Text = "Vendors"
                                                   Return FormWatcher.Click(f, "Next >")
                                               Case "fmFileMappings"
                                                   For Each r As DataRow In CType(f.Controls.OfType(Of DataGridView)().First().DataSource, DataTable).Rows
                                                       ' Only fields in the map get a column; the rest stay
                                                       ' unmapped.
                                                       If columns.ContainsKey(r("Field").ToString()) Then r("Column") = columns(r("Field").ToString())
                                                   Next
                                                   f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                                   ' The editor counts as handled only when Save closed
                                                   ' it with OK.
                                                   Return f.DialogResult = DialogResult.OK
                                               Case "DialogForm"
                                                   ' Mono's dialog opens where it was last used, or on its Desktop when that folder is gone, and takes a full path
                                                   ' only from a real folder: go to the file's folder first, then open the file.
                                                   Dim fileName As ComboBox = f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                                   fileName.Text = _Dir
                                                   FormWatcher.Click(f, "Open")
                                                   ' The file name is queued on the dialog's message
                                                   ' loop so it is set after the first Open has moved
                                                   ' the dialog to the folder.
                                                   f.BeginInvoke(New MethodInvoker(Sub() fileName.Text = Path.GetFileName(csv)))
                                                   Return FormWatcher.Click(f, "Open")
                                               Case Else : Return False
                                           End Select
                                       End Function)
                sel.btnPayeeSetup.PerformClick()
            End Using
            sel.Dispose()
            ' The three new vendors, picked and sorted by account number.
            Dim added As DataRow() = ActImportUIProcess.GAcctSoftProvider.GetVendorsWithFullInfo().Select("AccountNumber IN ('HD-100', 'PT-200', 'BP-300')", "AccountNumber")
            Assert.Equal({"Bay Packaging|Bay Packaging Inc|77 Box St|Augusta|ME|04330", "Harbor Dairy|Harbor Dairy LLC|12 Pier Rd|Portland|ME|04101", "Pine Tree Eggs|Pine Tree Farms|3 Coop Ln|Bangor|ME|04401"},
                         added.Select(Function(v) String.Join("|", {v("Name"), v("Company"), v("BillAddr1"), v("BillCity"), v("BillState"), v("BillPostalCode")})).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Split_MustAddUpToTheDeposit()
        Dim fm As New fmSplit
        ' The deposit total the splits must match is 100.
        fm.SetDepositInfo(#3/1/2024#, 100D, "", False)
        fm.Show()
        fm.dtSplits.AddBankTransactionsRow(#3/1/2024#, "", 60D, "", "", "", "", False, "Sales", "Cash sales", "", "", "", "", "", "", "", "", "", False, False, False, "")
        fm.dtSplits.AddBankTransactionsRow(#3/1/2024#, "", 30D, "", "", "", "", False, "Interest Income", "", "", "", "", "", "", "", "", "", "", False, False, False, "")
        Using w As New FormWatcher()
            ' 60 plus 30 is 90, not 100, so Save refuses: GetSplits is Nothing and the window
            ' stays open.
            fm.btnSave.PerformClick()
        End Using
        Assert.Null(fm.GetSplits())
        Assert.True(fm.Visible)

        ' Raising the second split to 40 makes the total 100, so the next Save is taken.
        fm.dtSplits.Rows(1)("Amount") = 40D
        fm.btnSave.PerformClick()
        Dim items As New DataSet
        ' GetSplits returns XML fragments with no shared root, so they are wrapped in one before
        ' parsing; the accounts keep the entered order.
        items.ReadXml(New StringReader("<DEPOSITLIST>" & String.Join("", fm.GetSplits().ToArray()) & "</DEPOSITLIST>"))
        Assert.Equal({"Sales", "Interest Income"}, items.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("Account").ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub AddVendor_DuplicateName_IsRefused()
        Dim fm As New fmAddVendorCust
        ' The name is already in PayeeList, so AddPayee returns a message containing "already".
        fm.SetInfo("Corner Cafe", "Vendor")
        Assert.Contains("already", fm.AddPayee())
    End Sub
End Class
