' Lets the user pick which positive-amount undeposited funds transactions to apply to a deposit,
' and writes that choice into the shared split table fmSplit.dtSplits. The grid is bound to one
' DataView over ActImportUIProcess.UndepoistedFunds, built in the constructor and rebuilt by
' ResetQBData. Callers use the ShowDialog overload, which first ticks rows whose TXNID already
' appears as an Undeposited Funds line in the given transactions, and shows the form only if any
' positive rows exist. Save adds ticked rows missing from the split table and removes unticked
' ones, so reopening the form shows the same selection again.
Imports System.ComponentModel
Imports VelvoTix.CommonClasses.CommonTables
Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.Logger

Public Class fmUndepositedFunds
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The view the grid is bound to. DisplayTransactions changes its RowFilter for a moment, so
    ''' every path must put it back to "Amount &gt; 0.0" or the grid shows only one row.
    ''' </summary>
    Private _dvUndepositedFunds As DataView

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Must run after InitializeComponent because it sets properties on lblPnl and
        ' ugTransactions, which that call creates.
        initializeConfig()

    End Sub

    ''' <summary>
    ''' Returns nothing. When DisplayTransactions reports no rows, the form is never shown and
    ''' DialogResult stays as it was.
    ''' </summary>
    Public Overloads Sub ShowDialog(ByVal transactions As BankTransactionsDataTable)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        If DisplayTransactions(transactions) Then MyBase.ShowDialog()
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub initializeConfig()
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        lblPnl.BackColor = Color.FromArgb(AppConfig.GFIConfig.SectionLblBGColor)
        lblPnl.ForeColor = Color.FromArgb(AppConfig.GFIConfig.SectionLblFontColor)
        '
        '-- Takes the undeposited funds transactions and prepares them for the cross match process
        _dvUndepositedFunds = New DataView(ActImportUIProcess.UndepoistedFunds)
        'We need only positive amounts not negative
        _dvUndepositedFunds.RowFilter = "Amount > 0.0"
        ugTransactions.DataSource = _dvUndepositedFunds
        If _dvUndepositedFunds.Count > 0 Then
            ' The four source columns are made non-editable, so only the remaining columns, such
            ' as Apply, can be changed by the user.
            ugTransactions.DisplayLayout.Bands(0).Columns("TranDate").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugTransactions.DisplayLayout.Bands(0).Columns("Name").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugTransactions.DisplayLayout.Bands(0).Columns("Amount").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugTransactions.DisplayLayout.Bands(0).Columns("RefNo").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugTransactions.DisplayLayout.Bands(0).Layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

            ' The sum over ApplyAmount is the band's first summary, which is why the next line can
            ' reach it as Summaries(0).
            ugTransactions.DisplayLayout.Bands(0).Summaries.Add(Infragistics.Win.UltraWinGrid.SummaryType.Sum, ugTransactions.DisplayLayout.Bands(0).Columns("ApplyAmount"))
            ugTransactions.DisplayLayout.Bands(0).Summaries(0).DisplayFormat = "Applied Total: {0:C}"
        End If
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub cancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        ' Cancel ends the dialog without touching the split table.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Function DisplayTransactions(ByVal transactions As BankTransactionsDataTable) As Boolean
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim appliedDS As New DataSet()

        ' Clears ticks left over from an earlier showing before this call's transactions set them
        ' again.
        For Each appRow As Infragistics.Win.UltraWinGrid.UltraGridRow In ugTransactions.Rows
            appRow.Cells("Apply").Value = False
        Next

        If transactions.Rows.Count > 0 Then
            Dim dv As New DataView(transactions)
            dv.RowFilter = "Account like 'Undeposited Funds'"

            ' Because the grid is bound to the view, filtering on one TXNID leaves at most that
            ' row visible, so Rows(0) is the matching row. Example: undeposited lines with TXNIDs
            ' A and B, where only A is in the grid, leave only A ticked.
            For i As Integer = 0 To dv.Count - 1
                _dvUndepositedFunds.RowFilter = "TXNID = '" & dv(i).Item("TXNID").ToString() & "'"
                If _dvUndepositedFunds.Count > 0 Then ugTransactions.Rows(0).Cells("Apply").Value = True
            Next
        End If


        ' Restores the normal filter. The count is then checked again, so a False result means a
        ' message box is shown and the dialog never opens.
        _dvUndepositedFunds.RowFilter = "Amount > 0.0"
        If _dvUndepositedFunds.Count = 0 Then
            MsgBox("There are no undeposited funds transactions to apply to deposit.", MsgBoxStyle.Information)
            Return False
        Else
            Return True
        End If

    End Function
    Private Sub saveBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBtn.Click

        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

        For Each r As Infragistics.Win.UltraWinGrid.UltraGridRow In ugTransactions.Rows
            ' A view is built over the split table on each pass so that its filter can look for
            ' this grid row's TxnID.
            Dim dvSplits As New DataView(fmSplit.dtSplits)

            ' Checked rows not yet in the split table are appended to it as Undeposited Funds lines.
            dvSplits.RowFilter = "TxnID like '" & r.Cells("TxnID").Value.ToString() & "'"
            If CBool(r.Cells("Apply").Value) Then
                ' Already in the split table, so nothing is added and duplicates are avoided.
                If dvSplits.Count > 0 Then Continue For
                Dim drTrans As BankTransactionsRow
                drTrans = fmSplit.dtSplits.NewBankTransactionsRow
                drTrans.TranDate = CDate(r.Cells("TranDate").Value)
                drTrans.CustomerJob = r.Cells("Name").Value.ToString()
                ' This is the same Account text that DisplayTransactions filters on, so the next
                ' call ticks this row again.
                drTrans.Account = "Undeposited Funds"
                drTrans.TranType = r.Cells("TranType").Value.ToString()
                ' Copies the full Amount column, not ApplyAmount.
                drTrans.Amount = CDec(r.Cells("Amount").Value)
                drTrans.TxnID = r.Cells("TxnID").Value.ToString()
                drTrans.RefNo = r.Cells("RefNo").Value.ToString()
                fmSplit.dtSplits.AddBankTransactionsRow(drTrans)
            Else
                '-- check if entry is in the split table - then delete it.
                ' Only the first split row with this TxnID is removed. With no wildcard, LIKE
                ' works as an exact match.
                If dvSplits.Count > 0 Then dvSplits(0).Delete()

            End If
        Next
        ' Ending the dialog hides the form without closing it, so the same instance and its grid
        ' can be shown again (a plain Hide leaves the other windows disabled under Mono).
        Me.DialogResult = DialogResult.OK
        ' DialogResult was set above, which ends the modal loop after this handler returns.
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Unticks only the active row, and does nothing when no row is active.
    ''' </summary>
    Private Sub clearOne_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        If Not ugTransactions.ActiveRow Is Nothing Then
            ugTransactions.ActiveRow.Cells("Apply").Value = False
        End If
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub clear_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Clear_Btn.Click
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        For Each apprRow As Infragistics.Win.UltraWinGrid.UltraGridRow In ugTransactions.Rows
            apprRow.Cells("Apply").Value = False
        Next
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        For Each apprRow As Infragistics.Win.UltraWinGrid.UltraGridRow In ugTransactions.Rows
            apprRow.Cells("Apply").Value = True
        Next
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Rebinds the grid to a new positive-amount view of the current undeposited funds table. The
    ''' column locks and the summary from initializeConfig are not set up again here.
    ''' </summary>
    Public Sub ResetQBData()
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        '-- Takes the undeposited funds transactions and prepares them for the cross match process
        _dvUndepositedFunds = New DataView(ActImportUIProcess.UndepoistedFunds)
        'Only rows with a positive amount are needed
        _dvUndepositedFunds.RowFilter = "Amount > 0.0"
        ugTransactions.DataSource = _dvUndepositedFunds
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub fmUndepositedFunds_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        ActImportUIProcess.ShowHelp("UndepositedFunds", "Window")
        ' Cancelling the event stops the form from entering its default help-cursor mode after the
        ' help topic has been shown.
        e.Cancel = True
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

End Class
