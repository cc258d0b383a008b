' Part of the account-import form that handles filtering, matching and the context and header
' menus for two grids: imported bank transactions and the selected account's existing accounting
' transactions. Each grid is bound through its own DataView, so filters change what a grid shows
' without touching the underlying tables. Match, import and transaction counts live in shared
' fields on ActImportUIProcess and are copied into the form's labels whenever they change. The
' context-menu actions work on the import row under the mouse, while the match actions work on the
' grids' active and selected rows. The context menu's Opening handler sets the menu texts that the
' click handlers later branch on.
Imports System.Reflection
Imports VelvoTix.CommonClasses
Imports Microsoft.Win32
Imports log4net
Partial Public Class fmAcctImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Label that ClearTransactionFilter fills with the number of credit rows (those with Amount
    ''' greater than zero).
    ''' </summary>
    Friend WithEvents Lbl_CNbr As System.Windows.Forms.Label

    ''' <summary>
    ''' View over the imported transactions; ClearTransactionFilter empties its RowFilter and totals
    ''' the rows it then exposes.
    ''' </summary>
    Private _dvImportTrans As DataView
    ''' <summary>
    ''' View over the selected account's transactions bound to ugQBData; ucbCCAccts_RowSelected
    ''' replaces it and FilterQBTransactions sets its RowFilter.
    ''' </summary>
    Private _dvQBTrans As DataView
    ''' <summary>
    ''' Import-grid cell that the context-menu actions (split, add vendor, and the Opening handler)
    ''' read their row from; each of them checks it for Nothing first.
    ''' </summary>
    Private _ugImportTransMouseCell As Infragistics.Win.UltraWinGrid.UltraGridCell

    ''' <summary>
    ''' Removes both grid filters, then rescans every import row to rebuild the shared counters and
    ''' the summary labels. The RowFilter must be cleared before Count is read, or GTransactionNbr
    ''' would only count the visible rows.
    ''' </summary>
    Public Sub ClearTransactionFilter()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        _dvImportTrans.RowFilter = ""
        _dvQBTrans.RowFilter = ""
        ActImportUIProcess.GMatchNbr = 0
        ActImportUIProcess.GImportNbr = 0
        ActImportUIProcess.GTransactionNbr = _dvImportTrans.Count
        Dim TotalCredits As Decimal
        Dim TotalDebits As Decimal
        Dim CreditNbr As Integer
        Dim DebitNbr As Integer
        ' The dates start at opposite extremes so the first row replaces both. With no rows, the
        ' labels show end 1/1/1900 and start 1/1/2400.
        Dim EndDate As Date = #1/1/1900#
        Dim StartDate As Date = #1/1/2400#
        For Each dr As DataRowView In _dvImportTrans
            ' Zero counts as a debit. For amounts 50, -20 and 0, credits total 50 over 1 row and
            ' debits total -20 over 2 rows.
            If CType(dr("Amount"), Decimal) > 0 Then
                TotalCredits = TotalCredits + CType(dr("Amount"), Decimal)
                CreditNbr = CreditNbr + 1
            Else
                TotalDebits = TotalDebits + CType(dr("Amount"), Decimal)
                DebitNbr = DebitNbr + 1
            End If
            ' Matched and Multi-Matched rows both add to the match count, Imported rows add to the
            ' import count, and any other status adds to neither.
            If dr("Status").Equals("Matched") Or dr("Status").Equals("Multi-Matched") Then
                ActImportUIProcess.GMatchNbr = ActImportUIProcess.GMatchNbr + 1
            ElseIf dr("Status").Equals("Imported") Then
                ActImportUIProcess.GImportNbr = ActImportUIProcess.GImportNbr + 1
            End If
            If StartDate > CDate(dr("TranDate")) Then
                StartDate = CDate(dr("TranDate"))
            End If
            If EndDate < CDate(dr("TranDate")) Then
                EndDate = CDate(dr("TranDate"))
            End If
        Next
        Me.MatchedNbrLbl.Text = ActImportUIProcess.GMatchNbr.ToString
        Me.TransNbrLbl.Text = ActImportUIProcess.GTransactionNbr.ToString

        Me.ImportNbrLbl.Text = ActImportUIProcess.GImportNbr.ToString
        Me.lblenddate.Text = EndDate.ToShortDateString
        Me.lblstartdate.Text = (StartDate).ToShortDateString
        Me.Lbl_CA.Text = TotalCredits.ToString("C2")
        Me.Lbl_CNbr.Text = CreditNbr.ToString
        Me.Lbl_DA.Text = TotalDebits.ToString("C2")
        Me.Lbl_DN.Text = DebitNbr.ToString
        ' Resets the filter indicator to plain black "No" to show that no import filter is active.
        lblImportFilter.Text = "No"
        lblImportFilter.ForeColor = Color.Black
        lblImportFilter.Font = New Font(lblImportFilter.Font, FontStyle.Regular)
        SelectTransactions()
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' The last column stretches to fill the account drop-down's width.
    ''' </summary>
    Private Sub ucbCCAccts_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ucbCCAccts.InitializeLayout
        ucbCCAccts.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
    End Sub
    ''' <summary>
    ''' Choosing a bank account loads that account's transactions for the QBStartDate to QBEndDate
    ''' range, binds them sorted by date, and recounts matches. The recount calls CheckforQBMatch on
    ''' each row of the import view, so rows hidden by its current filter are not counted. This
    ''' count replaces the status-based count set by ClearTransactionFilter.
    ''' </summary>
    Private Sub ucbCCAccts_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles ucbCCAccts.RowSelected
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        ' Before initialization completes, nothing is loaded. The label, filter and selection
        ' calls below still run, but FilterQBTransactions does nothing in that state.
        If _InitComplete Then
            QBAcctTransactions = ActImportUIProcess.GetQBTransactions(ucbCCAccts.Text, QBStartDate, QBEndDate)
            ' Remembers the chosen account name in _BankAccount.
            _BankAccount = ucbCCAccts.Text

            _dvQBTrans = New DataView(QBAcctTransactions)
            _dvQBTrans.RowFilter = ""
            _dvQBTrans.Sort = "TranDate"
            ugQBData.DataSource = _dvQBTrans
            ActImportUIProcess.GMatchNbr = 0
            For Each dv As DataRowView In _dvImportTrans
                If ActImportUIProcess.CheckforQBMatch(dv.Row, QBAcctTransactions) Then
                    ActImportUIProcess.GMatchNbr = ActImportUIProcess.GMatchNbr + 1
                End If
            Next
        End If

        Me.MatchedNbrLbl.Text = ActImportUIProcess.GMatchNbr.ToString
        FilterQBTransactions()
        SelectTransactions()
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Changing the filter choice re-applies it against the current active import row.
    ''' </summary>
    Private Sub ucQBFilter_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles ucQBFilter.RowSelected
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        If _InitComplete Then
            FilterQBTransactions()
        End If
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub
    ''' <summary>
    ''' Sets the account-transaction view's RowFilter from the text of ucQBFilter, using the active
    ''' import row as the key. "None" and any unrecognised text both clear the filter.
    ''' </summary>
    Private Sub FilterQBTransactions()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        If _InitComplete Then
            Select Case ucQBFilter.Text
                Case "None"
                    _dvQBTrans.RowFilter = ""
                Case "Exact Match" 'ID
                    If Not ugImportTransactions.ActiveRow Is Nothing Then
                        ' Single quotes are doubled because the DataView expression language uses
                        ' them as string delimiters; an ID of O'Neil becomes 'O''Neil'. The
                        ' pattern has no wildcard, so only rows whose ID equals the whole pattern
                        ' match.
                        _dvQBTrans.RowFilter = "AcctSoftID like '" & ugImportTransactions.ActiveRow.Cells("AcctSoftID").Value.ToString.Replace("'", "''") & "'"
                    Else
                        ' With no active import row, the filter is set to a fixed AcctSoftID
                        ' pattern instead of being cleared.
                        _dvQBTrans.RowFilter = "AcctSoftID like '2313212312kjl;j;p'"
                    End If
                Case "Transaction Amount"
                    If Not ugImportTransactions.ActiveRow Is Nothing Then
                        ' The amount is inserted unquoted as a numeric comparison, so an active
                        ' amount of -12.50 gives the filter "Amount=-12.50".
                        _dvQBTrans.RowFilter = "Amount=" & ugImportTransactions.ActiveRow.Cells("Amount").Value.ToString
                    Else
                        _dvQBTrans.RowFilter = "AcctSoftID like '2313212312kjl;j;p'"
                    End If
                Case Else
                    _dvQBTrans.RowFilter = ""
            End Select
        End If
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub
    ''' <summary>
    ''' Starts over with a new import file. It resets the account-selection form, empties both
    ''' transaction tables, hides this form, and then either sends the user back through company
    ''' selection or just reopens account selection.
    ''' </summary>
    Private Sub SelectNewFile()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        GNewFile = True
        fmAccountSel.ImportFileTxt.Text = ""
        fmAccountSel.ucbCCAccts.ValueMember = ""
        fmAccountSel.ucbCCAccts.Text = ""
        fmAccountSel.ucbCCAccts.Value = ""
        fmAccountSel.ucbCCAccts.SelectedRow = Nothing
        fmAccountSel.ucbCCAccts.ResetDisplayMember()
        fmAccountSel.ucbCCAccts.DataSource = ActImportUIProcess.BankAcctList
        fmAccountSel.ucbCCAccts.DisplayMember = "FullName"
        fmAccountSel.ucbCCAccts.ResetDropDownSearchMethod()
        QBAcctTransactions.Clear()
        ImportTransactions.Clear()
        Me.Hide()

        Me.Hide()
        ' With more than one config file, the user picks a company again. The accounting software
        ' connection is closed first so the next company's settings can be loaded.
        If StartUp.GConfigFileNbr > 1 Then
            Dim acctst1 As New CommonTables.AccountsDataTable
            ActImportUIProcess.CloseAcctSoftware()
            Dim ccs As New fmcompanyselect(StartUp.GDataMapper.DataMapFile_TB)
            ccs.ShowDialog()
            ' A GConfigFileID of -1 after the dialog closes ends the application instead of
            ' reloading.
            If StartUp.GConfigFileID = -1 Then
                StartUp.ExitApp = True
                ActImportUIProcess.CloseApplication()
            Else
                ActImportUIProcess.InitializeSettings(StartUp.GConfigFileID)
                ActImportUIProcess.ReloadQBData()

                acctst1 = ActImportUIProcess.GetBankAccts
                fmAccountSel.ucbCCAccts.DataSource = acctst1
                ' A company with exactly one bank account has it filled in, so the user does not
                ' have to choose.
                If acctst1.Count = 1 Then
                    fmAccountSel.ucbCCAccts.Text = acctst1.Rows(0)("FullName").ToString
                End If
                fmAccountSel.ucbCCAccts.DisplayMember = "FullName"
                fmAccountSel.Show(Nothing)
                ' DoEvents lets the selection form finish showing before it is activated and
                ' focused.
                Application.DoEvents()
                fmAccountSel.Activate()
                fmAccountSel.Focus()
                fmAccountSel.TopLevel = True

            End If
        Else
            ' With a single config file, the account-selection form is only cleared and shown
            ' again.
            fmAccountSel.Clear()
            fmAccountSel.Show()
            fmAccountSel.TopLevel = True
        End If
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub tsmSplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSplitTran.Click
        SplitTransaction()

    End Sub

    Private Sub tsmAddAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmAddAlias1.Click
        AddAlias()

    End Sub

    ''' <summary>
    ''' The menu text was set by cmImportTransactions_Opening from the row's amount sign: a negative
    ''' amount assigns a bill, and zero or positive assigns an invoice.
    ''' </summary>
    Private Sub AssignInvoiceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmAssignInvBill.Click
        If tsmAssignInvBill.Text = "Assign Invoice" Then
            AssignInvoice()
        Else
            AssignBill()
        End If
        TopLevel = True
    End Sub

    ''' <summary>
    ''' A failure to show the alias form is reported to the user and logged rather than raised.
    ''' </summary>
    Private Sub tsmEditAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmEditAlias.Click
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        Try
            fmAliases.Show()
        Catch ex As Exception
            MsgBox("There was an error alias edit form. Exception: " & ex.Message, MsgBoxStyle.Exclamation, "Error")
            Logger.log.Error("Error displaying edit alias window.", ex)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' The menu item toggles its own text before acting. cmImportTransactions_Opening sets it again
    ''' from the row's status each time the menu opens, so "Clear Match" appears only on a row whose
    ''' status is exactly Matched.
    ''' </summary>
    Private Sub tsmSetMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSetMatch.Click
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        If tsmSetMatch.Text = "Set Matched" Then
            tsmSetMatch.Text = "Clear Match"
            SetMatch()
        Else
            tsmSetMatch.Text = "Set Matched"
            ClearMatch()
        End If
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub
    ''' <summary>
    ''' Opens the add vendor/customer form, prefilled from the row under the mouse when there is
    ''' one. A positive amount prefills a customer; zero or negative prefills a vendor. The form is
    ''' shown even when no row is under the mouse.
    ''' </summary>
    Private Sub AddVendor()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        Try
            If Not _ugImportTransMouseCell Is Nothing Then
                Dim GMemoStr As String = CType(_ugImportTransMouseCell.Row.Cells("Memo").Value, String)
                Dim tAmt As Decimal = CDec(_ugImportTransMouseCell.Row.Cells("Amount").Value)
                Dim VendorType As String
                If tAmt > 0 Then
                    VendorType = "Customer"
                Else
                    VendorType = "Vendor"
                End If
                fmAddVendorCust.SetInfo(GMemoStr, VendorType)
            End If

            fmAddVendorCust.Show()
        Catch ex As Exception
            MsgBox("There was an error displaying vendor add form. Exception: " & ex.Message, MsgBoxStyle.Exclamation, "Error")
            Logger.log.Error("Error displaying vendor/customer add window.", ex)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub
    ''' <summary>
    ''' Opens the split dialog for the row under the mouse. Imported rows can only be viewed, and
    ''' only if they were split. For a row not yet imported, the dialog's result either stores a
    ''' split or removes one.
    ''' </summary>
    Private Sub SplitTransaction()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        Try
            If _ugImportTransMouseCell Is Nothing Then
                MessageBox.Show("Please select a transaction to split.")
                Me.TopLevel = True
            Else
                If _ugImportTransMouseCell.Row.Cells("Status").Value.Equals("Imported") Then
                    If _ugImportTransMouseCell.Row.Cells("Account").Value.Equals("--Split--") Then
                        ' The final True makes the dialog show the existing split of an imported
                        ' row; the row itself is not changed afterward.
                        fmSplit.SetDepositInfo(CDate(_ugImportTransMouseCell.Row.Cells("TranDate").Value), _ugImportTransMouseCell.Row.Cells("Amount").Value, _ugImportTransMouseCell.Row.Cells("TranItems").Value.ToString, True)
                        fmSplit.ShowDialog()
                    Else
                        MsgBox("Transaction has already been imported without a split.", MsgBoxStyle.Information)
                    End If
                Else
                    fmSplit.SetDepositInfo(CDate(_ugImportTransMouseCell.Row.Cells("TranDate").Value), _ugImportTransMouseCell.Row.Cells("Amount").Value, _ugImportTransMouseCell.Row.Cells("TranItems").Value.ToString, False)
                    fmSplit.ShowDialog()
                    ' Each split item becomes a line ending in CRLF inside DEPOSITLIST tags. Items
                    ' A and B give "<DEPOSITLIST>A" CRLF "B" CRLF "</DEPOSITLIST>".
                    Dim tList As ArrayList = fmSplit.GetSplits()
                    Dim gMemostr As String
                    gMemostr = ""
                    If Not tList Is Nothing Then
                        Dim tmp As String
                        tmp = "<DEPOSITLIST>"
                        For nn As Integer = 0 To tList.Count - 1
                            tmp += tList(nn).ToString + vbCrLf
                        Next
                        tmp += "</DEPOSITLIST>"
                        _ugImportTransMouseCell.Row.Cells("TranItems").Value = tmp
                        ' "--Split--" marks the row as split, and its Account cell is locked so
                        ' the account cannot be edited while the split stands.
                        _ugImportTransMouseCell.Row.Cells("Account").Value = "--Split--"
                        _ugImportTransMouseCell.Row.Cells("Account").Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                    ElseIf fmSplit.ClearSplit Then
                        If _ugImportTransMouseCell.Row.Cells("Account").Value.Equals("--Split--") Then
                            _ugImportTransMouseCell.Row.Cells("TranItems").Value = ""
                            _ugImportTransMouseCell.Row.Cells("Account").Value = ""
                            _ugImportTransMouseCell.Row.Cells("Account").Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                        End If

                    End If
                End If

                Me.Focus()
            End If
        Catch ex As Exception
            MsgBox("There was an error displaying split transaction form. Exception: " & ex.Message, MsgBoxStyle.Exclamation, "Error")
            Logger.log.Error("Error split transaction window.", ex)
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub
    ''' <summary>
    ''' Links the active import row to one or more account transactions when the amounts agree. With
    ''' no grid selection, the active account row's amount must equal the import amount as text.
    ''' With a selection, the selected amounts are summed as decimals and the matching IDs are
    ''' stored as a comma-separated list.
    ''' </summary>
    Private Sub SetMatch()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        If ugQBData.Selected.Rows.Count = 0 Then
            If ugQBData.ActiveRow Is Nothing Then
                MessageBox.Show("Please select QuickBooks Transaction(s) to match.", "Missing Required Element", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else


                ' Amounts are compared as their string forms, so both cells must format
                ' identically.
                If ugQBData.ActiveRow.Cells("Amount").Value.ToString = ugImportTransactions.ActiveRow.Cells("Amount").Value.ToString Then
                    ugImportTransactions.ActiveRow.Cells("AcctSoftID").Value = ugQBData.ActiveRow.Cells("AcctSoftID").Value
                    ' A row with any other status, such as Matched or Imported, has its AcctSoftID
                    ' overwritten but keeps its status, and the count does not change.
                    If ugImportTransactions.ActiveRow.Cells("Status").Value.ToString = "Unmatched" Or ugImportTransactions.ActiveRow.Cells("Status").Value.ToString = "Multi-Matched" Then
                        ' A Multi-Matched row is already counted in GMatchNbr.
                        If ugImportTransactions.ActiveRow.Cells("Status").Value.ToString = "Unmatched" Then ActImportUIProcess.GMatchNbr = ActImportUIProcess.GMatchNbr + 1
                        ugImportTransactions.ActiveRow.Cells("Status").Value = "Matched"
                        ' Import is False while the row is matched. ClearMatch sets it back to
                        ' True.
                        ugImportTransactions.ActiveRow.Cells("Import").Value = False
                        Me.MatchedNbrLbl.Text = ActImportUIProcess.GMatchNbr.ToString
                    End If
                Else
                    MsgBox("The total of the import transaction must equal the total of all selected QuickBooks Transactions.", MsgBoxStyle.Information)
                End If
            End If
        Else
            ' For example, selected rows of 30 and 20 sum to 50 and match an import amount of 50.
            Dim TotalAmount As Decimal = 0
            For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In ugQBData.Selected.Rows
                TotalAmount = TotalAmount + CDec(row.Cells("Amount").Value)
            Next
            If TotalAmount = CDec(ugImportTransactions.ActiveRow.Cells("Amount").Value) Then
                Dim StrAcctSoftID As String = ""
                For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In ugQBData.Selected.Rows
                    StrAcctSoftID = StrAcctSoftID & row.Cells("AcctSoftID").Value.ToString & ","
                Next
                ' Drops the trailing comma, so IDs A1 and B2 are stored as "A1,B2".
                StrAcctSoftID = StrAcctSoftID.Substring(0, StrAcctSoftID.Length - 1)
                ugImportTransactions.ActiveRow.Cells("AcctSoftID").Value = StrAcctSoftID
                If ugImportTransactions.ActiveRow.Cells("Status").Value.ToString = "Unmatched" Or ugImportTransactions.ActiveRow.Cells("Status").Value.ToString = "Multi-Matched" Then
                    If ugImportTransactions.ActiveRow.Cells("Status").Value.ToString = "Unmatched" Then
                        ActImportUIProcess.GMatchNbr = ActImportUIProcess.GMatchNbr + 1
                    End If
                    ugImportTransactions.ActiveRow.Cells("Status").Value = "Matched"
                    ugImportTransactions.ActiveRow.Cells("Import").Value = False
                    Me.MatchedNbrLbl.Text = ActImportUIProcess.GMatchNbr.ToString
                End If
            Else
                MsgBox("The total of the import transaction must equal the total of all selected QuickBooks Transactions.", MsgBoxStyle.Information)
            End If
        End If
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub
    ''' <summary>
    ''' Returns the active import row to Unmatched and marks it for import again. The count is
    ''' lowered on every call, so callers must reach this only for a counted row, which the Opening
    ''' handler's "Clear Match" text arranges.
    ''' </summary>
    Private Sub ClearMatch()
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        ugImportTransactions.ActiveRow.Cells("AcctSoftID").Value = ""
        ugImportTransactions.ActiveRow.Cells("Status").Value = "Unmatched"
        ugImportTransactions.ActiveRow.Cells("Import").Value = True
        ActImportUIProcess.GMatchNbr = ActImportUIProcess.GMatchNbr - 1
        Me.MatchedNbrLbl.Text = ActImportUIProcess.GMatchNbr.ToString
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Sets the context-menu texts from the row under the mouse before the menu appears. With no
    ''' such row, the texts keep whatever they were last set to.
    ''' </summary>
    Private Sub cmImportTransactions_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmImportTransactions.Opening
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        If Not _ugImportTransMouseCell Is Nothing Then
            ' Only a negative amount gives "Assign Bill"; zero shows "Assign Invoice".
            If CDec(_ugImportTransMouseCell.Row.Cells("Amount").Value) < 0 Then
                Me.tsmAssignInvBill.Text = "Assign Bill"
                Me.tsmAssignInvBill.ToolTipText = "Assign a bill(s) to transaction (will mark as paid in QuickBooks)"
            Else
                Me.tsmAssignInvBill.Text = "Assign Invoice"
                Me.tsmAssignInvBill.ToolTipText = "Assign an invoice to transaction (will mark invoice as paid in QuickBooks)"
            End If
            If _ugImportTransMouseCell.Row.Cells("Status").Value.ToString = "Matched" Then
                tsmSetMatch.Text = "Clear Match"
            Else
                tsmSetMatch.Text = "Set Matched"
            End If
        End If

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub


    Private Sub PurchaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        ActImportUIProcess.PurchaseNow()
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub miMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub msMain_MenuActivate(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim s As String = ""
    End Sub

#Region "Header Menu Code"

    Private Sub tsmiNewFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiNewFile.Click
        SelectNewFile()
    End Sub

    Private Sub tsmiExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiExit.Click
        ' The application process is closed before the WinForms message loop ends.
        ActImportUIProcess.CloseApplication()
        Application.Exit()
    End Sub

    Private Sub tsmiHelpHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiHelpHome.Click
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        ' Opens the help topic "Home" under the "CCImport" help set.
        ActImportUIProcess.ShowHelp("CCImport", "Home")
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub tsmiRegInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiRegInfo.Click
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        fmRegInfo.Show()

        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub tsmiAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiAbout.Click
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        ActImportUIProcess.GotoFISite()
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub tsmiAuditLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiAuditLog.Click
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        fmauditlog.Show()
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

#End Region

    ''' <summary>
    ''' Shares AddAlias with the import grid's context-menu item, so both paths behave the same.
    ''' </summary>
    Private Sub tsmiAddAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiAddAlias.Click
        AddAlias()
    End Sub

    ''' <summary>
    ''' Opens the same alias form as tsmEditAlias, but without that handler's error message.
    ''' </summary>
    Private Sub tsmiManageAlaises_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiManageAlaises.Click
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        fmAliases.Show()
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub


End Class
