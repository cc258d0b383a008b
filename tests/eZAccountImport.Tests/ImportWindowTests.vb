Imports System.IO
Imports System.Reflection
Imports Xunit
Imports eZ_Account_Import
Imports EVRETIX.DataMap
Imports VelvoTix.CommonClasses.CommonTables

''' <summary>The import window on the sample company: a statement beside the Checking account's
''' QuickBooks transactions, matching, importing, and the transaction tools.</summary>
Public Class ImportWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own uniquely named temp folder, so the shared data path, data
    ''' maps, audit log and copied company file never collide between tests; Dispose deletes the
    ''' folder recursively.
    ''' </summary>
    Private ReadOnly _Dir As String = Path.Combine(Path.GetTempPath(), "ezi" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Kept so Dispose can close the window that OpenStatement opened; stays Nothing in tests that
    ''' build their own forms.
    ''' </summary>
    Private _Window As fmAcctImport

    ' 1002 and 1003 are in QuickBooks; the others are not (1001 is, with another reference).
    Private Const Statement As String = "!Type:Bank" & vbLf &
        "D01/10/2026" & vbLf & "T-210.45" & vbLf & "N1002" & vbLf & "PCity Power & Light" & vbLf & "^" & vbLf &
        "D01/15/2026" & vbLf & "T-75.00" & vbLf & "N1003" & vbLf & "PPaper Street Supplies" & vbLf & "^" & vbLf &
        "D01/02/2026" & vbLf & "T-1500.00" & vbLf & "N9999" & vbLf & "PLandmark Properties" & vbLf & "^" & vbLf &
        "D01/20/2026" & vbLf & "T-42.00" & vbLf & "N1010" & vbLf & "PNorthside Flour Co" & vbLf & "LOffice Supplies" & vbLf & "MFlour sample" & vbLf & "^" & vbLf &
        "D01/21/2026" & vbLf & "T600.00" & vbLf & "PRiverside Events" & vbLf & "MEvent deposit" & vbLf & "^" & vbLf &
        "D01/22/2026" & vbLf & "T-180.00" & vbLf & "N1011" & vbLf & "PCity Power & Light" & vbLf & "^" & vbLf

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this runs before each one and rebuilds the
    ''' static state the import window reads: configuration, shared data path, data mapper, audit
    ''' log, settings table, config settings and a fresh QuickBooks session.
    ''' </summary>
    Public Sub New()
        TestEnv.Init()
        Directory.CreateDirectory(_Dir)
        Call New AppConfig().GetConfiguration()
        StartUp.ShowDemo = False
        eZ_Account_Import.My.MySettings.Default.SharedDataPath = _Dir
        StartUp.GDataMapper = New DataMapper(_Dir, "")
        StartUp.G_AuditLog = New AuditLog.AuditLogger(_Dir, "AuditLog.log")
        StartUp._AcctingSoftwareCountry = "US"
        StartUp.GSettingsFile = New ImportSettingsDataTable
        StartUp.GCSVFileFormat = ""
        ActImportUIProcess.InitializeConfigSettings(0)
        Dim company As String = Path.Combine(_Dir, "company.xml")
        ' The sample company is copied into the temp folder so imports, payments and added vendors
        ' change only this copy, and each test starts from the unchanged file beside the test
        ' assembly.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleCompany.xml"), company)
        ' Points the QuickBooks connection at the copy; Dispose clears the variable so later tests
        ' do not inherit it.
        Environment.SetEnvironmentVariable("QBFC_COMPANY_FILE", company)
        ' A connection left open by an earlier test is closed before the provider is created and
        ' its session begun, so the session reads the freshly copied company.
        ActImportUIProcess.CloseAcctSoftware()
        ActImportUIProcess.GAcctSoftProvider = AcctSoftFactory.AcctSoftFactory.GetAcctSoftFactory(Application.ProductName, "QuickBooks Pro", "2009", "US")
        ActImportUIProcess.GAcctSoftProvider.BeginSession()
        ' These cached lists are static and outlive a test; setting them to Nothing makes the
        ' window load accounts, payees, classes, bills, invoices and undeposited funds from this
        ' test's company.
        ActImportUIProcess.AcctList = Nothing : ActImportUIProcess.BankAcctList = Nothing : ActImportUIProcess.ClassList = Nothing
        ActImportUIProcess.PayeeList = Nothing : ActImportUIProcess.dvPayees = Nothing : ActImportUIProcess.VendorList = Nothing
        ActImportUIProcess.CustomerList = Nothing : ActImportUIProcess.Bills = Nothing : ActImportUIProcess.Invoices = Nothing
        ActImportUIProcess.UndepoistedFunds = Nothing
    End Sub

    ''' <summary>
    ''' Teardown runs in reverse order: the window first, then the session and connection, then the
    ''' environment variable, and the folder last, once the session over the company copy inside it
    ''' has ended.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _Window IsNot Nothing Then _Window.Dispose()
        ActImportUIProcess.GAcctSoftProvider.EndSession()
        ActImportUIProcess.CloseAcctSoftware()
        Environment.SetEnvironmentVariable("QBFC_COMPANY_FILE", Nothing)
        Directory.Delete(_Dir, True)
    End Sub

    ''' <summary>
    ''' Writes the QIF text to a fixed file in the temp folder and opens the import window on it for
    ''' Checking; Show raises the form's Load, so the grids are filled before the test reads them. A
    ''' test can pass an edited statement.
    ''' </summary>
    Private Function OpenStatement(Optional ByVal text As String = Statement) As fmAcctImport
        Dim file As String = Path.Combine(_Dir, "statement.qif")
        IO.File.WriteAllText(file, text)
        _Window = New fmAcctImport(file, "Checking", False)
        _Window.Show()
        Return _Window
    End Function

    ''' <summary>
    ''' The six statement amounts all differ, so an amount picks out one row; First throws if that
    ''' row is not in the grid, for example while the filter hides it.
    ''' </summary>
    Private Function Row(ByVal amount As Decimal) As Infragistics.Win.UltraWinGrid.UltraGridRow
        Return _Window.ugImportTransactions.Rows.First(Function(r) CDec(r.Cells("Amount").Value) = amount)
    End Function

    ''' <summary>Clicks the row with the amount in the import grid, as the user does before a menu.</summary>
    Private Sub ClickRow(ByVal amount As Decimal)
        Dim grid As Infragistics.Win.UltraWinGrid.UltraGrid = _Window.ugImportTransactions
        Dim col As DataGridViewColumn = grid.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible)
        Dim rect As Rectangle = grid.GetCellDisplayRectangle(col.Index, Row(amount).Index, False)
        ' The mouse handler is private, so it is invoked through reflection with a right-button
        ' press two pixels inside the row's first visible cell, as a click before opening the
        ' context menu.
        GetType(fmAcctImport).GetMethod("ugImportTransactions_MouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(_Window, {grid, New MouseEventArgs(MouseButtons.Right, 1, rect.X + 2, rect.Y + 2, 0)})
    End Sub

    ''' <summary>
    ''' Reads back the Checking transactions for the first two months, which is how tests confirm
    ''' what an import posted.
    ''' </summary>
    Private Function QBChecking() As BankTransactionsDataTable
        Return ActImportUIProcess.GetQBTransactions("Checking", #1/1/2026#, #2/28/2026#)
    End Function

    ''' <summary>
    ''' Statement references 1002 and 1003 match existing QuickBooks transactions, which gives the
    ''' matched count of 2. Matched rows come unticked for import, as with -75, while unmatched rows
    ''' such as -42 come ticked. The payee and account columns list names from the company.
    ''' </summary>
    <Fact>
    Public Sub Statement_IsShownBesideQuickBooks_WithMatches()
        Dim fm As fmAcctImport = OpenStatement()
        Assert.Equal(6, fm.ugImportTransactions.Rows.Count)
        Assert.Equal("2", fm.MatchedNbrLbl.Text)
        Assert.Equal("Matched", Row(-210.45D).Cells("Status").Value)
        Assert.Equal("Unmatched", Row(-42D).Cells("Status").Value)
        Assert.True(CBool(Row(-42D).Cells("Import").Value))
        Assert.False(CBool(Row(-75D).Cells("Import").Value))
        Assert.True(fm.ugQBData.Rows.Count >= 3)
        Assert.Same(fm.ucbPayee, fm.ugImportTransactions.DisplayLayout.Bands(0).Columns("Payee").EditorComponent)
        Dim payees As DataGridViewComboBoxColumn = fm.ugImportTransactions.Columns("Payee")
        Assert.Contains("Paper Street Supplies", payees.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList())
        Assert.Contains("Office Supplies", CType(fm.ugImportTransactions.Columns("Account"), DataGridViewComboBoxColumn).Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList())
    End Sub

    <Fact>
    Public Sub Import_PostsTheTickedRows_AndAQuickBooksErrorIsReported()
        Dim fm As fmAcctImport = OpenStatement()
        ' Unticking -1500 and -180 leaves only the two unmatched rows -42 and 600 to post, because
        ' the two matched rows are already unticked.
        For Each amount As Decimal In {-1500D, -180D}
            Row(amount).Cells("Import").Value = False
        Next
        ' The file gives no account; the user picks one for the check and none for the deposit.
        Row(-42D).Cells("Account").Value = "Office Supplies"
        ' The watcher records each window that opens as "Type: Title", which is how the test
        ' detects the error message raised for the deposit.
        Using watcher As New FormWatcher()
            fm.btnAddtoQB.PerformClick()
            Assert.Contains(watcher.Seen, Function(s) s.EndsWith(": QuickBooks Error"))
        End Using
        ' The check that was given an account posts, but the deposit with no account stays
        ' Unmatched and carries a message, so the imported count is 1 rather than 2.
        Assert.Equal("Imported", Row(-42D).Cells("Status").Value)
        Assert.Equal("Unmatched", Row(600D).Cells("Status").Value)
        Assert.NotEqual("", Row(600D).Cells("Message").Value)
        Assert.Equal("1", fm.ImportNbrLbl.Text)
        ' The posted check carries the statement's N reference 1010 as its RefNo, which is how it
        ' is found in QuickBooks.
        Assert.Contains(QBChecking().Rows.Cast(Of DataRow), Function(r) r("RefNo").ToString() = "1010" AndAlso CDec(r("Amount")) = -42D)
        Assert.Contains("Import Transaction", File.ReadAllText(Path.Combine(_Dir, "AuditLog.log")))
    End Sub

    ''' <summary>
    ''' Six rows minus the two matched ones leaves four ticked rows; the filter button shows only
    ''' those and sets its label to Yes, and a second press shows all six again.
    ''' </summary>
    <Fact>
    Public Sub Filter_And_SelectAll_Toggle()
        Dim fm As fmAcctImport = OpenStatement()
        fm.btnFilterImport.PerformClick()
        Assert.Equal(4, fm.ugImportTransactions.Rows.Count)
        Assert.Equal("Yes", fm.lblImportFilter.Text)
        fm.btnFilterImport.PerformClick()
        Assert.Equal(6, fm.ugImportTransactions.Rows.Count)

        ' The select button toggles every Import tick: the first press clears the tick on -42,
        ' which starts ticked, and the second press sets it again.
        fm.btnSelectTransactions.PerformClick()
        Assert.False(CBool(Row(-42D).Cells("Import").Value))
        fm.btnSelectTransactions.PerformClick()
        Assert.True(CBool(Row(-42D).Cells("Import").Value))
    End Sub

    <Fact>
    Public Sub ReloadQuickBooksData_RebindsTheLists()
        Dim fm As fmAcctImport = OpenStatement()
        ' Reloading binds a new data source object to the account combo, while the six statement
        ' rows stay in the grid.
        Dim before As Object = fm.ucbAccounts.DataSource
        Using w As New FormWatcher()
            fm.tsmiReloadQB.PerformClick()
        End Using
        Assert.NotSame(before, fm.ucbAccounts.DataSource)
        Assert.Equal(6, fm.ugImportTransactions.Rows.Count)
    End Sub

    ''' <summary>
    ''' Row -1500 has reference 9999 and no match; setting QuickBooks RefNo 1001 as its match raises
    ''' the count from 2 to 3, and pressing Set Match again on the now matched row clears it and
    ''' returns the count to 2.
    ''' </summary>
    <Fact>
    Public Sub ManualMatch_ThenClear()
        Dim fm As fmAcctImport = OpenStatement()
        ClickRow(-1500D)
        fm.ugQBData.ActiveRow = fm.ugQBData.Rows.First(Function(r) r.Cells("RefNo").Value.ToString() = "1001")
        fm.tsmiSetMatch.PerformClick()
        Assert.Equal("Matched", Row(-1500D).Cells("Status").Value)
        Assert.Equal("3", fm.MatchedNbrLbl.Text)
        fm.tsmiSetMatch.PerformClick()
        Assert.Equal("Unmatched", Row(-1500D).Cells("Status").Value)
        Assert.Equal("2", fm.MatchedNbrLbl.Text)
    End Sub

    <Fact>
    Public Sub ManualMatch_OfAMultiMatchedRow_KeepsTheCount()
        ' A second 1500.00 check, and the statement row without its reference, give two candidates.
        ActImportUIProcess.ImportBankTransactions(New BankTransactionsDataTable().AddBankTransactionsRow(#1/3/2026#, "Check", -1500D, "", "", "", "Checking", False, "Rent", "", "Landmark Properties", "", "", "", "", "", "", "", "", False, False, False, ""), False)
        ' Removing "N9999" together with its line feed deletes the whole reference line, not just
        ' its text.
        Dim fm As fmAcctImport = OpenStatement(Statement.Replace("N9999" & vbLf, ""))
        Assert.Equal("Multi-Matched", Row(-1500D).Cells("Status").Value)
        ' The multi-matched row already counts as matched (2 plus 1 is 3). Choosing 1001 turns it
        ' into an ordinary match without changing the count.
        Assert.Equal("3", fm.MatchedNbrLbl.Text)
        ClickRow(-1500D)
        fm.ugQBData.ActiveRow = fm.ugQBData.Rows.First(Function(r) r.Cells("RefNo").Value.ToString() = "1001")
        fm.tsmiSetMatch.PerformClick()
        Assert.Equal("Matched", Row(-1500D).Cells("Status").Value)
        Assert.Equal("3", fm.MatchedNbrLbl.Text)
    End Sub

    <Fact>
    Public Sub Import_AfterChoosingSavings_PostsToSavings()
        Dim fm As fmAcctImport = OpenStatement()
        ' Choosing Savings in the account combo sends the import there. Only the 600 deposit stays
        ' ticked and is given the Sales account, so it appears in Savings and not in Checking.
        fm.ucbCCAccts.Text = "Savings"
        For Each amount As Decimal In {-210.45D, -75D, -1500D, -42D, -180D}
            Row(amount).Cells("Import").Value = False
        Next
        Row(600D).Cells("Account").Value = "Sales"
        Using w As New FormWatcher()
            fm.btnAddtoQB.PerformClick()
        End Using
        Assert.Equal("Imported", Row(600D).Cells("Status").Value)
        Assert.Contains(ActImportUIProcess.GetQBTransactions("Savings", #1/1/2026#, #2/28/2026#).Rows.Cast(Of DataRow), Function(r) CDec(r("Amount")) = 600D)
        Assert.DoesNotContain(QBChecking().Rows.Cast(Of DataRow), Function(r) CDec(r("Amount")) = 600D)
    End Sub

    <Fact>
    Public Sub SelectNewFile_ReturnsToTheAccountWindow()
        Dim fm As fmAcctImport = OpenStatement()
        ' The project's default instance of the account form is shared, so the test hides it at
        ' the end to keep it from showing in later tests.
        Dim sel As fmAccountSel = eZ_Account_Import.My.MyProject.Forms.fmAccountSel
        sel.ImportFileTxt.Text = "old.qif"
        ' Asking for a new file hides the import window, brings the account form back and clears
        ' its file box, so the stale name "old.qif" does not remain.
        fm.tsmiNewFile.PerformClick()
        Assert.False(fm.Visible)
        Assert.True(sel.Visible)
        Assert.Equal("", sel.ImportFileTxt.Text)
        sel.Hide()
    End Sub

    <Fact>
    Public Sub EmptyFile_IsReportedByTheAccountWindow()
        Dim file As String = Path.Combine(_Dir, "empty.qif")
        ' A QIF with only its type header holds no transactions. The account form reports Empty
        ' File and stays open.
        IO.File.WriteAllText(file, "!Type:Bank" & vbLf)
        Dim sel As New fmAccountSel
        sel.ucbCCAccts.DataSource = ActImportUIProcess.BankAcctList
        sel.ucbCCAccts.DisplayMember = "FullName"
        sel.ucbCCAccts.Text = "Checking"
        sel.ImportFileTxt.Text = file
        sel.Show()
        Using w As New FormWatcher()
            sel.btnDataImport.PerformClick()
            Assert.Contains(w.Seen, Function(s) s.EndsWith(": Empty File"))
        End Using
        Assert.True(sel.Visible)
        sel.Dispose()
    End Sub

    <Fact>
    Public Sub SplitDeposit_IsPostedAndReadBack()
        Dim fm As fmAcctImport = OpenStatement()
        ClickRow(600D)
        Using w As New FormWatcher(Function(f)
                                       If TypeOf f IsNot fmSplit Then Return False
                                       Dim sp As fmSplit = CType(f, fmSplit)
                                       sp.dtSplits.AddBankTransactionsRow(#1/21/2026#, "", 400D, "", "", "", "", False, "Sales", "Cakes", "", "", "", "", "", "", "", "", "", False, False, False, "")
                                       sp.dtSplits.AddBankTransactionsRow(#1/21/2026#, "", 200D, "", "", "", "", False, "Catering Income", "", "", "", "", "", "", "", "", "", "", False, False, False, "")
                                       Return FormWatcher.Click(f, "Save")
                                   End Function)
            fm.tsmiSplit.PerformClick()
        End Using
        Assert.Equal("--Split--", Row(600D).Cells("Account").Value)
        For Each amount As Decimal In {-1500D, -180D, -42D}
            Row(amount).Cells("Import").Value = False
        Next
        Using w As New FormWatcher()
            fm.btnAddtoQB.PerformClick()
        End Using
        Assert.Equal("Imported", Row(600D).Cells("Status").Value)
        Assert.Contains(QBChecking().Rows.Cast(Of DataRow), Function(r) CDec(r("Amount")) = 600D AndAlso CDate(r("TranDate")) = #1/21/2026#)
    End Sub

    <Fact>
    Public Sub SplitDeposit_UndepositedFundsOpen_WhenNoSplitLineMatchesThem()
        Dim fm As fmAcctImport = OpenStatement()
        ClickRow(600D)
        ' The split form is captured on the callback's first call, so every later window (the one
        ' opened by the Undeposited Funds button) leads to the split being cancelled rather than
        ' saved.
        Dim split As fmSplit = Nothing
        Using w As New FormWatcher(Function(f)
                                       ' The window (or message) the button opens is closed, then the split.
                                       If split IsNot Nothing Then
                                           FormWatcher.Click(split, "Cancel")
                                           Return False
                                       End If
                                       If TypeOf f IsNot fmSplit Then Return False
                                       split = CType(f, fmSplit)
                                       ' The single 600 split line points at the Undeposited Funds
                                       ' account before the button is clicked, and the test
                                       ' expects the undeposited funds window to open.
                                       split.dtSplits.AddBankTransactionsRow(#1/21/2026#, "", 600D, "other", "", "", "", False, "Undeposited Funds", "", "", "", "", "", "", "", "", "", "", False, False, False, "")
                                       Return FormWatcher.Click(f, "Undeposited Funds...")
                                   End Function)
            fm.tsmiSplit.PerformClick()
            Assert.True(w.Saw("fmUndepositedFunds"))
        End Using
    End Sub

    <Fact>
    Public Sub InvoiceAndBill_ArePaidByTheImport()
        Dim fm As fmAcctImport = OpenStatement()
        ' The payees are picked in the grid (the file's payees are not used by default).
        Row(600D).Cells("Payee").Value = "Riverside Events"
        Row(-180D).Cells("Payee").Value = "City Power & Light"
        Using w As New FormWatcher(Function(f)
                                       Dim a As fmAssignBase = TryCast(f, fmAssignBase)
                                       If a Is Nothing Then Return False
                                       ' Whichever assign window opens (invoice for the deposit,
                                       ' bill for the check), the first listed document is
                                       ' applied, so each payee needs at least one open document
                                       ' or Rows(0) throws.
                                       a.dgvDocs.Rows(0).Cells("Apply").Value = True
                                       Return FormWatcher.Click(f, "OK")
                                   End Function)
            ClickRow(600D)
            fm.tsmiAssignInvoice.PerformClick()
            ClickRow(-180D)
            fm.tsmiAssignInvoice.PerformClick()
        End Using
        Assert.Equal("Payment", Row(600D).Cells("TranType").Value)
        Assert.Equal("Bill Payment", Row(-180D).Cells("TranType").Value)
        ' The two matched rows are already unticked, so unticking -1500 and -42 leaves only the
        ' 600 deposit and the -180 check to post.
        For Each amount As Decimal In {-1500D, -42D}
            Row(amount).Cells("Import").Value = False
        Next
        Using w As New FormWatcher()
            fm.btnAddtoQB.PerformClick()
        End Using
        Assert.Equal("Imported", Row(600D).Cells("Status").Value)
        Assert.Equal("Imported", Row(-180D).Cells("Status").Value)
        Dim inv As InvoiceDataTable = ActImportUIProcess.GetInvoices()
        Assert.DoesNotContain(inv.Rows.Cast(Of DataRow), Function(r) r("RefNumber").ToString() = "INV-1003" AndAlso CDec(r("DueAmt")) > 0)
        Dim bills As BillsDataTable = ActImportUIProcess.GetBills()
        Assert.DoesNotContain(bills.Rows.Cast(Of DataRow), Function(r) r("RefNo").ToString() = "E-77" AndAlso Not CBool(r("IsPaid")))
    End Sub

    <Fact>
    Public Sub Invoice_NoOpenInvoice_IsRefused()
        ' The invoice window is driven directly, without the grid. The deposit's payee has no open
        ' invoice, so ApplyPicked returns a refusal mentioning that rather than applying anything.
        Dim fm As New fmInvoice
        Dim t As New BankTransactionsDataTable
        Dim r As BankTransactionsRow = t.AddBankTransactionsRow(#1/21/2026#, "Deposit", 300D, "", "", "", "Checking", False, "", "", "Maple Street School", "", "", "", "", "", "", "", "", False, False, False, "")
        fm.SetTransaction(r)
        Assert.Contains("no open invoices", fm.ApplyPicked())
    End Sub

    <Fact>
    Public Sub Vendor_IsAddedToQuickBooks()
        Dim fm As New fmAddVendorCust
        fm.SetInfo("Bakers Supply", "Vendor")
        ' AddPayee returns empty text on success. The new vendor then appears in QuickBooks's
        ' vendor list and exactly once in the cached payee list, so the cache is updated without
        ' creating a duplicate.
        Assert.Equal("", fm.AddPayee())
        Assert.Contains(ActImportUIProcess.GetVendors().Rows.Cast(Of DataRow), Function(v) v("Name").ToString() = "Bakers Supply")
        Assert.Equal(1, ActImportUIProcess.PayeeList.Select("FullName = 'Bakers Supply'").Length)
    End Sub
End Class
