Imports System.Reflection
Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables

''' <summary>
''' The import window's set-up, binding, refresh members and the handlers of its buttons and grids.
''' </summary>
Partial Public Class fmAcctImport
    Inherits System.Windows.Forms.Form

    ' Controls created in fmAcctImport.InitializeComponent.Designer.vb.
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlpSummary As System.Windows.Forms.TableLayoutPanel

    ''' <summary>
    ''' Demo mode imports at most this many transactions per run.
    ''' </summary>
    Public Const DemoImportLimit As Integer = 10

    ''' <summary>
    ''' The import window that holds a file. The module reaches the form through its default
    ''' instance, so the refresh members pass the call on to this window.
    ''' </summary>
    Private Shared _OpenWindow As fmAcctImport

    ''' <summary>
    ''' Returns the shared open window only when it is a different, still-live instance, so calls
    ''' made on the default instance go to the window that holds the file. On that window itself
    ''' this returns Nothing, so a forwarded call runs locally and does not forward again.
    ''' </summary>
    Private Function OtherWindow() As fmAcctImport
        If _OpenWindow IsNot Nothing AndAlso _OpenWindow IsNot Me AndAlso Not _OpenWindow.IsDisposed Then Return _OpenWindow
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills the account list, the QuickBooks filter choices and the title.
    ''' </summary>
    Public Sub InitializeConfig()
        ' Any failure while filling the lists is logged and swallowed, so the window still opens
        ' with whatever was bound before the error.
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        Try
            ' The filter choices sit in a one-column table, with Name as both the display and the
            ' value member, so the combo's Text equals its value.
            Dim filters As New DataTable
            filters.Columns.Add("Name", GetType(String))
            filters.Rows.Add("None")
            filters.Rows.Add("Exact Match")
            filters.Rows.Add("Transaction Amount")
            ucQBFilter.DataSource = filters
            ucQBFilter.DisplayMember = "Name"
            ucQBFilter.ValueMember = "Name"
            ' Starts with "None" selected, before the user picks a QuickBooks filter.
            ucQBFilter.Text = "None"
            ' The title is set only when configuration was loaded; otherwise the designer's
            ' caption stays.
            If AppConfig.GAcctImpConfig IsNot Nothing Then Me.Text = AppConfig.GAcctImpConfig.ServiceName
            tsMain.Renderer = New EVRETIXToolStripRenderer(tsMain.BackColor, Color.LightBlue)
            ' The bank account list can only be bound once an accounting provider exists; without
            ' one the combo stays empty.
            If ActImportUIProcess.GAcctSoftProvider IsNot Nothing Then
                ucbCCAccts.DataSource = ActImportUIProcess.BankAcctList
                ucbCCAccts.DisplayMember = "FullName"
                ucbCCAccts.ValueMember = "FullName"
            End If
        Catch ex As Exception
            Logger.log.Error("Error initializing the import window.", ex)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub fmAcctImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        ' An empty saved size means none has been stored yet, so the designer size is kept.
        If Not My.Settings.fmAcctImportSize.IsEmpty Then Me.Size = My.Settings.fmAcctImportSize
        ' A window opened with no transactions, or before start-up finished, binds nothing and
        ' never becomes the shared open window.
        If ImportTransactions IsNot Nothing AndAlso _InitComplete Then
            ' From here on the default instance and other instances forward their refresh calls to
            ' this window.
            _OpenWindow = Me
            ' Import is a column added at run time for the tick boxes; it is added only once, so
            ' reopening on the same table does not fail.
            If Not ImportTransactions.Columns.Contains("Import") Then ImportTransactions.Columns.Add("Import", GetType(Boolean))
            _dvImportTrans = New DataView(ImportTransactions)
            _dvImportTrans.Sort = "TranDate"
            _dvQBTrans = New DataView(QBAcctTransactions)
            _dvQBTrans.Sort = "TranDate"
            ' Every row is checked against the QuickBooks transactions before the grids are bound,
            ' so the grid first shows each row with its match status already set.
            For Each row As BankTransactionsRow In ImportTransactions
                ActImportUIProcess.CheckforQBMatch(row, QBAcctTransactions)
            Next
            ugImportTransactions.DataSource = _dvImportTrans
            ugQBData.DataSource = _dvQBTrans
            ResetQBData()
            ShowClasses()
            ShowAccountNbr()
            ShowCustomers()
            ' Binding and the column visibility calls come first, so ClearTransactionFilter acts
            ' on a fully set-up view.
            ClearTransactionFilter()
        End If
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub fmAcctImport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The size is saved only in the normal state, because a maximized or minimized size would
        ' be restored wrongly on the next Load.
        If Me.WindowState = FormWindowState.Normal Then
            My.Settings.fmAcctImportSize = Me.Size
            My.Settings.Save()
        End If
    End Sub

    Private Sub fmAcctImport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing the shared reference stops other instances from forwarding calls to a closed
        ' window.
        If _OpenWindow Is Me Then _OpenWindow = Nothing
        ' The program runs without a main form, so closing the import window ends it.
        If e.CloseReason = CloseReason.UserClosing AndAlso _InitComplete Then ActImportUIProcess.CloseApplication()
    End Sub

    ''' <summary>
    ''' Binds the account, payee, class and customer lists to the grid's editor combos.
    ''' </summary>
    Public Sub ResetQBData()
        Dim w As fmAcctImport = OtherWindow()
        ' The colon puts Return inside the single-line If, so after forwarding, this instance does
        ' nothing itself.
        If w IsNot Nothing Then w.ResetQBData() : Return
        If ActImportUIProcess.GAcctSoftProvider Is Nothing Then Return
        Dim adv As New DataView(ActImportUIProcess.AcctList)
        ' Accounts are grouped by AcctType, then sorted by FullName within each group.
        adv.Sort = "AcctType,FullName"
        ucbAccounts.DataSource = adv
        ucbAccounts.DisplayMember = "FullName"
        ucbAccounts.ValueMember = "FullName"
        Dim pdv As New DataView(ActImportUIProcess.PayeeList)
        ' SortOrder comes first, so payees are grouped by it and then sorted alphabetically.
        pdv.Sort = "SortOrder,FullName asc"
        ucbPayee.DataSource = pdv
        ucbPayee.DisplayMember = "FullName"
        ucbPayee.ValueMember = "FullName"
        ' When classes or customers are hidden, their combos are not rebound and keep any earlier
        ' data source.
        If ActImportUIProcess.CurrentSettings.ShowClasses Then
            ucbClass.DataSource = New DataView(ActImportUIProcess.ClassList)
            ucbClass.DisplayMember = "FullName"
            ucbClass.ValueMember = "FullName"
        End If
        If ActImportUIProcess.CurrentSettings.ShowCustomers Then
            ucbCustomersJobs.DataSource = New DataView(ActImportUIProcess.CustomerList)
            ucbCustomersJobs.DisplayMember = "FullName"
            ucbCustomersJobs.ValueMember = "FullName"
        End If
        ucbCCAccts.DataSource = ActImportUIProcess.BankAcctList
        ucbCCAccts.DisplayMember = "FullName"
        ' Rebinding clears the selection, so the chosen bank account is put back by name when one
        ' is known.
        If Not String.IsNullOrEmpty(_BankAccount) Then ucbCCAccts.Text = _BankAccount
    End Sub

    Private Sub ShowColumn(ByVal grid As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal key As String, ByVal visible As Boolean)
        ' An unbound grid has no bands, and a column may be missing from the data, so either case
        ' is skipped without error.
        If grid.DisplayLayout.Bands.Count > 0 AndAlso grid.DisplayLayout.Bands(0).Columns.Exists(key) Then
            grid.DisplayLayout.Bands(0).Columns(key).Hidden = Not visible
        End If
    End Sub

    ''' <summary>
    ''' Shows the class column when the settings ask for classes.
    ''' </summary>
    Public Sub ShowClasses()
        Dim w As fmAcctImport = OtherWindow()
        If w IsNot Nothing Then w.ShowClasses() : Return
        If ActImportUIProcess.CurrentSettings Is Nothing Then Return
        ShowColumn(ugImportTransactions, "TranClass", ActImportUIProcess.CurrentSettings.ShowClasses)
        ShowColumn(ugQBData, "TranClass", ActImportUIProcess.CurrentSettings.ShowClasses)
    End Sub

    ''' <summary>
    ''' Shows account numbers in the account list when the settings ask for them.
    ''' </summary>
    Public Sub ShowAccountNbr()
        Dim w As fmAcctImport = OtherWindow()
        If w IsNot Nothing Then w.ShowAccountNbr() : Return
        ' The combo's bands exist only after it is bound, so an unbound account combo is left
        ' alone.
        If ActImportUIProcess.CurrentSettings Is Nothing OrElse ucbAccounts.DataSource Is Nothing Then Return
        If ucbAccounts.DisplayLayout.Bands(0).Columns.Exists("AccountNumber") Then
            ucbAccounts.DisplayLayout.Bands(0).Columns("AccountNumber").Hidden = Not ActImportUIProcess.CurrentSettings.ShowAcctNbr
        End If
    End Sub

    ''' <summary>
    ''' Shows the customer/job column when the settings ask for customers.
    ''' </summary>
    Public Sub ShowCustomers()
        Dim w As fmAcctImport = OtherWindow()
        If w IsNot Nothing Then w.ShowCustomers() : Return
        If ActImportUIProcess.CurrentSettings Is Nothing Then Return
        ShowColumn(ugImportTransactions, "CustomerJob", ActImportUIProcess.CurrentSettings.ShowCustomers)
        ' Billable is shown or hidden together with CustomerJob, since both follow the same
        ' customer setting.
        ShowColumn(ugImportTransactions, "Billable", ActImportUIProcess.CurrentSettings.ShowCustomers)
    End Sub

    ''' <summary>
    ''' Applies the saved aliases again to the rows not yet imported and re-matches them.
    ''' </summary>
    Public Sub AliasesChanged()
        Dim w As fmAcctImport = OtherWindow()
        If w IsNot Nothing Then w.AliasesChanged() : Return
        ' Nothing to re-match until Load has bound a transaction table.
        If ImportTransactions Is Nothing OrElse _dvImportTrans Is Nothing Then Return
        ' Pending rows are copied into a separate table so MatchSavedTransactions works only on
        ' rows not yet imported. The Import column is added first so that ImportRow keeps its
        ' value.
        Dim pending As New BankTransactionsDataTable
        If ImportTransactions.Columns.Contains("Import") Then pending.Columns.Add("Import", GetType(Boolean))
        Dim rows As New List(Of BankTransactionsRow)
        For Each row As BankTransactionsRow In ImportTransactions
            If row.Status <> "Imported" Then
                pending.ImportRow(row)
                rows.Add(row)
            End If
        Next
        ' The write-back below pairs pending(i) with rows(i) by position, so this call must keep
        ' the pending rows in the same count and order.
        ActImportUIProcess.MatchSavedTransactions(pending)
        For i As Integer = 0 To rows.Count - 1
            ' Only the four alias-driven fields are copied back; status and every other field of
            ' the original row are left as they were.
            For Each col As String In New String() {"Payee", "Account", "TranClass", "CustomerJob"}
                rows(i)(col) = pending(i)(col)
            Next
            ' The fields just changed can alter the match, so each row is checked against
            ' QuickBooks again.
            ActImportUIProcess.CheckforQBMatch(rows(i), QBAcctTransactions)
        Next
        ClearTransactionFilter()
    End Sub

    ''' <summary>
    ''' Ticks Import on every shown unmatched row while the button offers "Deselect All", and
    ''' clears it otherwise. Matched and imported rows are never ticked.
    ''' </summary>
    Public Sub SelectTransactions()
        ' Before Load has run there is no view or Import column, so there is nothing to tick.
        If _dvImportTrans Is Nothing OrElse Not _dvImportTrans.Table.Columns.Contains("Import") Then Return
        ' The click handler flips the caption before calling this, so "Deselect All" here means
        ' the user has just chosen to select all.
        Dim selectAll As Boolean = (btnSelectTransactions.Text = "Deselect All")
        ' Only rows the current filter shows are visited, so rows hidden by a filter keep their
        ' tick.
        For Each drv As DataRowView In _dvImportTrans
            ' Example: with selectAll True, a Matched row gets False and an Unmatched row gets
            ' True; with selectAll False, every shown row gets False.
            drv.Row("Import") = selectAll AndAlso drv("Status").ToString = "Unmatched"
        Next
    End Sub

    Private Sub btnSelectTransactions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectTransactions.Click
        If btnSelectTransactions.Text = "Deselect All" Then
            btnSelectTransactions.Text = "Select All"
        Else
            btnSelectTransactions.Text = "Deselect All"
        End If
        SelectTransactions()
    End Sub

    ''' <summary>
    ''' Shows only the rows still to import; a second click shows every row again.
    ''' </summary>
    Private Sub btnFilterImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilterImport.Click
        If _dvImportTrans Is Nothing Then Return
        ' The label text holds the filter state, "No" meaning every row is shown.
        If lblImportFilter.Text = "No" Then
            ' Matched, multi-matched, imported and error rows all drop out of the view; only
            ' Unmatched stays.
            _dvImportTrans.RowFilter = "Status = 'Unmatched'"
            lblImportFilter.Text = "Yes"
            lblImportFilter.ForeColor = Color.Red
            lblImportFilter.Font = New Font(lblImportFilter.Font, FontStyle.Bold)
        Else
            ClearTransactionFilter()
        End If
    End Sub

    ''' <summary>
    ''' Imports the ticked unmatched rows into QuickBooks and, as the settings ask, updates the
    ''' matched ones there.
    ''' </summary>
    Private Sub btnAddtoQB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddtoQB.Click
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        If _dvImportTrans Is Nothing Then Return
        Dim imported As Integer = 0
        Dim errors As New System.Text.StringBuilder
        Dim rows As New List(Of BankTransactionsRow)
        ' The rows are copied out first because setting a row to "Imported" under the Unmatched
        ' filter would remove it from the view while it is being enumerated.
        For Each drv As DataRowView In _dvImportTrans
            rows.Add(CType(drv.Row, BankTransactionsRow))
        Next
        Me.Cursor = Cursors.WaitCursor
        Try
            For Each row As BankTransactionsRow In rows
                Select Case row.Status
                    Case "Matched", "Multi-Matched"
                        ' AcctSoftID may hold several comma-separated IDs. Example: "12,34" sets
                        ' the clearing status on both QuickBooks transactions.
                        If ActImportUIProcess.CurrentSettings.ClearMatched AndAlso Not String.IsNullOrEmpty(row.AcctSoftID) Then
                            For Each id As String In row.AcctSoftID.Split(","c)
                                ActImportUIProcess.SetClearStatus(id, ActImportUIProcess.CurrentSettings.CleaingStatus)
                            Next
                        End If
                        ' UpdateMatched is compared as the text "True", not as a Boolean.
                        If ActImportUIProcess.CurrentSettings.UpdateMatched = "True" Then ActImportUIProcess.UpdateCheck(row)
                    Case "Unmatched"
                        ' A null Import cell counts as not ticked.
                        If Not row.IsNull("Import") AndAlso CBool(row("Import")) Then
                            ' The limit is checked before each ticked row. Example: with 8 already
                            ' imported in demo and 5 ticked, two go in, then the message shows and
                            ' Exit For stops the whole loop, so later matched rows are not
                            ' processed either.
                            If StartUp.ShowDemo AndAlso StartUp.GDemoImportNbr >= DemoImportLimit Then
                                MsgBox("The demo imports at most " & DemoImportLimit.ToString & " transactions.", MsgBoxStyle.Exclamation, "Demo")
                                Exit For
                            End If
                            Try
                                row.BankAcct = _BankAccount
                                ' The sign of the amount picks the payee type: withdrawals add a
                                ' vendor, deposits add a customer, and a zero amount adds neither.
                                If row.Amount < 0 AndAlso My.Settings.CreatePayee Then
                                    ActImportUIProcess.CheckAndAddPayee(row, ActImportUIProcess.TypeofPayee.Vendor)
                                ElseIf row.Amount > 0 AndAlso My.Settings.CreateCustomer Then
                                    ActImportUIProcess.CheckAndAddPayee(row, ActImportUIProcess.TypeofPayee.Customer)
                                End If
                                ActImportUIProcess.ImportBankTransactions(row, ActImportUIProcess.CurrentSettings.UseVAT)
                                ' The provider marks a transaction QuickBooks refused as "Error".
                                If row.Status = "Error" Then Throw New ApplicationException(row.Message)
                                row.Status = "Imported"
                                row("Import") = False
                                imported += 1
                                ActImportUIProcess.GImportNbr += 1
                                If StartUp.ShowDemo Then StartUp.GDemoImportNbr += 1
                                StartUp.G_AuditLog.Write("", My.User.Name, 0, My.Computer.Name, Date.Now(), "Import Transaction", row.TranDate.ToShortDateString & " " & row.Payee & " " & row.Memo, 0, row.Amount, _BankAccount, row.AcctSoftID)
                            Catch ex As Exception
                                Logger.log.Error("Error importing transaction.", ex)
                                ' A failed row goes back to Unmatched, keeping its tick and the
                                ' reason in Message, so it can be imported again.
                                row.Status = "Unmatched"
                                row.Message = ex.Message
                                errors.AppendLine(row.TranDate.ToShortDateString & " " & row.Amount.ToString("C2") & " " & row.Memo & ": " & ex.Message)
                            End Try
                        End If
                End Select
            Next
        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' The cached bills, invoices and undeposited-funds lists are dropped only when at least
        ' one row went into QuickBooks.
        If imported > 0 Then
            ActImportUIProcess.Bills = Nothing
            ActImportUIProcess.Invoices = Nothing
            ActImportUIProcess.UndepoistedFunds = Nothing
        End If
        ImportNbrLbl.Text = ActImportUIProcess.GImportNbr.ToString
        ' Re-applies the button state: under "Deselect All" the rows still unmatched, including
        ' failed ones, are ticked again; otherwise every shown tick is cleared.
        SelectTransactions()
        ' When any row failed, only the error list is shown, not the imported count.
        If errors.Length > 0 Then
            MsgBox("These transactions were not imported:" & vbCrLf & errors.ToString, MsgBoxStyle.Exclamation, "QuickBooks Error")
        Else
            MsgBox(imported.ToString & " transaction(s) imported into QuickBooks.", MsgBoxStyle.Information, "Informational")
        End If
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Keeps the cell under the mouse for the context menu and the transaction menu.
    ''' </summary>
    Private Sub ugImportTransactions_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ugImportTransactions.MouseDown
        Dim el As Infragistics.Win.UIElement = ugImportTransactions.DisplayLayout.UIElement.ElementFromPoint(e.Location)
        If el Is Nothing Then Return
        ' GetContext walks up from the element to its cell; a click on a header or empty space
        ' yields no cell, and the previous mouse cell is kept.
        Dim cell As Infragistics.Win.UltraWinGrid.UltraGridCell = CType(el.GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridCell)), Infragistics.Win.UltraWinGrid.UltraGridCell)
        If cell IsNot Nothing Then
            ' Stored for MouseRow, AddAlias, AssignInvoice, AssignBill and the menu handler that
            ' chooses between them by the sign of Amount.
            _ugImportTransMouseCell = cell
            ' The row under the mouse is made active before FilterQBTransactions runs for it.
            ugImportTransactions.ActiveRow = cell.Row
            FilterQBTransactions()
        End If
    End Sub

    Private Sub ugImportTransactions_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugImportTransactions.InitializeLayout
        Dim band As Infragistics.Win.UltraWinGrid.UltraGridBand = e.Layout.Bands(0)
        ' Only these columns can be edited; columns not in the data are skipped.
        For Each key As String In New String() {"Import", "Payee", "Account", "TranClass", "CustomerJob", "Memo", "RefNo", "Billable"}
            If band.Columns.Exists(key) Then band.Columns(key).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
        Next
        ' The hidden payee, account, class and customer combos are the drop-down editors of their columns.
        Dim editors() As Object = {"Payee", ucbPayee, "Account", ucbAccounts, "TranClass", ucbClass, "CustomerJob", ucbCustomersJobs}
        ' The array holds key/control pairs, so the loop steps by two and reads the key at i and
        ' its combo at i + 1.
        For i As Integer = 0 To editors.Length - 1 Step 2
            If band.Columns.Exists(editors(i)) Then band.Columns(editors(i)).EditorComponent = editors(i + 1)
        Next
        ' The added Import column is made visible with a question caption so it reads as a tick
        ' box.
        If band.Columns.Exists("Import") Then
            band.Columns("Import").Hidden = False
            band.Columns("Import").Header.Caption = "Import?"
        End If
    End Sub

    Private Sub ugQBData_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugQBData.InitializeLayout
        ' The QuickBooks grid is read-only and fits all columns to its width.
        e.Layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        For Each col As Infragistics.Win.UltraWinGrid.UltraGridColumn In e.Layout.Bands(0).Columns
            col.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        Next
    End Sub

    Private Shared Sub FilterByText(ByVal combo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal e As Infragistics.Win.UltraWinGrid.FilterRowEventArgs)
        ' Case-insensitive substring match on FullName. Example: typing "off" keeps "Office
        ' Supplies"; empty combo text keeps every row.
        e.RowFilteredOut = Not e.Row.Cells("FullName").Value.ToString.ToUpper.Contains(combo.Text.ToUpper)
    End Sub

    Private Sub ucbAccounts_FilterRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.FilterRowEventArgs) Handles ucbAccounts.FilterRow
        FilterByText(ucbAccounts, e)
    End Sub

    Private Sub ucbClass_FilterRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.FilterRowEventArgs) Handles ucbClass.FilterRow
        FilterByText(ucbClass, e)
    End Sub

    Private Sub ucbCustomersJobs_FilterRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.FilterRowEventArgs) Handles ucbCustomersJobs.FilterRow
        FilterByText(ucbCustomersJobs, e)
    End Sub

    Private Sub ucbPayee_FilterRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.FilterRowEventArgs) Handles ucbPayee.FilterRow
        FilterByText(ucbPayee, e)
    End Sub

    Private Function MouseRow() As BankTransactionsRow
        If _ugImportTransMouseCell Is Nothing Then Return Nothing
        ' The grid is bound to a DataView, so each grid row's list object is a DataRowView;
        ' anything else gives Nothing.
        Dim drv As DataRowView = TryCast(_ugImportTransMouseCell.Row.ListObject, DataRowView)
        If drv Is Nothing Then Return Nothing
        Return CType(drv.Row, BankTransactionsRow)
    End Function

    ''' <summary>
    ''' Opens the alias window filled from the transaction under the mouse.
    ''' </summary>
    Private Sub AddAlias()
        Dim row As BankTransactionsRow = MouseRow()
        If row Is Nothing Then
            MessageBox.Show("Please select a transaction to make an alias from.")
            Return
        End If
        ' The alias form is filled from the row's memo and coding, then shown without blocking and
        ' brought to the front.
        fmAddAlias.SetInfo(row.Memo, row.Payee, row.Account, row.TranClass, row.CustomerJob)
        fmAddAlias.Show()
        fmAddAlias.Activate()
    End Sub

    ''' <summary>
    ''' Lets the user pick open invoices of the customer; the import then receives the payment
    ''' against them.
    ''' </summary>
    Private Sub AssignInvoice()
        Dim row As BankTransactionsRow = MouseRow()
        ' Only deposits qualify: a zero or negative amount, or a row already imported, is refused.
        If row Is Nothing OrElse row.Amount <= 0 OrElse row.Status = "Imported" Then
            MessageBox.Show("Please select a deposit that is not imported yet.")
            Return
        End If
        ' The row changes only when the dialog is confirmed; a cancelled dialog leaves it as it
        ' was.
        If fmInvoice.ShowDialog(row) = DialogResult.OK Then
            row.TranType = "Payment"
            ' For a payment the provider reads Name as the payment method, which the statement doesn't give.
            row("Name") = ""
            row.Payee = fmInvoice.Customer
            row.Account = fmInvoice.ARAccount
            ' The chosen invoices go into TranItems through the row's indexer.
            row("TranItems") = fmInvoice.TranItems
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick open bills of the vendor; the import then pays them by bill payment.
    ''' </summary>
    Private Sub AssignBill()
        Dim row As BankTransactionsRow = MouseRow()
        ' Only withdrawals qualify: a zero or positive amount, or a row already imported, is
        ' refused.
        If row Is Nothing OrElse row.Amount >= 0 OrElse row.Status = "Imported" Then
            MessageBox.Show("Please select a payment that is not imported yet.")
            Return
        End If
        If fmBill.ShowDialog(row) = DialogResult.OK Then
            row.TranType = "Bill Payment"
            row.Payee = fmBill.Vendor
            ' Unlike AssignInvoice, Account and Name are not changed here; only the type, vendor
            ' and chosen bills are set.
            row("TranItems") = fmBill.TranItems
        End If
    End Sub

End Class
