Imports System.Globalization
Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables

''' <summary>
''' Splits a deposit into lines of account, amount, memo, class and customer, or QuickBooks
''' payments waiting in undeposited funds. The lines must add up to the deposit.
''' </summary>
Public Class fmSplit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Bound to dgvSplits in InitializeComponent and handed to fmUndepositedFunds.ShowDialog, so
    ''' the grid, the totals and the save all work on this one table.
    ''' </summary>
    Public dtSplits As New BankTransactionsDataTable
    Private _ClearSplit As Boolean
    ''' <summary>
    ''' Stays Nothing until Save passes CheckSplits; loading, Clear Split and Cancel all reset it,
    ''' so GetSplits never returns lines from an earlier use of the same form.
    ''' </summary>
    Private _Splits As ArrayList
    Private _DepositAmount As Decimal
    Private _DepositDate As Date

    Friend WithEvents dgvSplits As DataGridView
    Friend WithEvents lblDeposit As Label
    Friend WithEvents btnUndeposited As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents btnClearSplit As Button
    Friend WithEvents btnCancel As Button
    Private colAccount, colClass, colCustomer As DataGridViewComboBoxColumn

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' True when the user asked to remove the split from the transaction.
    ''' </summary>
    Public ReadOnly Property ClearSplit As Boolean
        Get
            Return _ClearSplit
        End Get
    End Property

    ''' <summary>
    ''' Loads the deposit and its current split lines (the DEPOSITLIST of TranItems).
    ''' </summary>
    Public Sub SetDepositInfo(ByVal depositDate As Date, ByVal amount As Object, ByVal tranItems As String, ByVal isReadOnly As Boolean)
        ' All results from a previous use are reset here, because the same form instance can be
        ' loaded again for another deposit.
        _DepositDate = depositDate
        ' The amount must convert to Decimal; CDec throws on anything that does not.
        _DepositAmount = CDec(amount)
        _ClearSplit = False
        _Splits = Nothing
        dtSplits.Clear()
        If Not String.IsNullOrEmpty(tranItems) Then
            Dim items As New DataSet
            ' ReadXml infers the tables from the XML, and only the first inferred table is read as
            ' the split lines.
            items.ReadXml(New IO.StringReader(tranItems))
            If items.Tables.Count > 0 Then
                For Each line As DataRow In items.Tables(0).Rows
                    Dim r As BankTransactionsRow = dtSplits.NewBankTransactionsRow
                    r.TranDate = depositDate
                    For Each col As DataColumn In items.Tables(0).Columns
                        ' Only columns whose names exist in dtSplits are copied. ID is skipped, so
                        ' the new row does not take the stored ID.
                        If dtSplits.Columns.Contains(col.ColumnName) AndAlso col.ColumnName <> "ID" Then
                            ' DecodeName undoes XML name escaping, for example "Sales_x0020_Tax"
                            ' becomes "Sales Tax".
                            r(col.ColumnName) = Xml.XmlConvert.DecodeName(line(col).ToString)
                        End If
                    Next
                    dtSplits.AddBankTransactionsRow(r)
                Next
            End If
        End If
        ' Marks the loaded lines as unchanged, so only the user's edits count as added or
        ' modified.
        dtSplits.AcceptChanges()
        ' The lists are bound after the rows are loaded, so the combo columns can show the loaded
        ' values.
        ResetQBData()
        dgvSplits.ReadOnly = isReadOnly
        btnSave.Enabled = Not isReadOnly
        btnClearSplit.Enabled = Not isReadOnly
        btnUndeposited.Enabled = Not isReadOnly
        ShowTotals()
    End Sub

    ''' <summary>
    ''' The saved lines, one DEPOSIT element each, or Nothing when nothing was saved.
    ''' </summary>
    Public Function GetSplits() As ArrayList
        Return _Splits
    End Function

    ''' <summary>
    ''' Tells why the lines can't be saved, or "" when they can.
    ''' </summary>
    Public Function CheckSplits() As String
        Dim total As Decimal = 0
        For Each r As BankTransactionsRow In dtSplits
            If r.RowState = DataRowState.Deleted Then Continue For
            ' A line may lack an account only when it carries a TxnID, as a payment taken from
            ' undeposited funds does.
            If String.IsNullOrEmpty(r.Account) AndAlso String.IsNullOrEmpty(r.TxnID) Then Return "Every split line needs an account."
            total += r.Amount
        Next
        ' The empty case is checked after the loop, because Select() with no filter skips deleted
        ' rows.
        If dtSplits.Select().Length = 0 Then Return "Please enter the split lines."
        ' The comparison is exact, with no rounding: a deposit of 100.00 with lines of 60.00 and
        ' 30.00 totals 90.00 and is refused.
        If total <> _DepositAmount Then Return "The split lines add up to " & total.ToString("C2") & ", the deposit is " & _DepositAmount.ToString("C2") & "."
        Return ""
    End Function

    Private Sub ShowTotals()
        Dim total As Decimal = 0
        For Each r As DataRow In dtSplits.Select()
            total += CDec(r("Amount"))
        Next
        ' Left is the deposit minus the split total, for example 100.00 - 90.00 shows 10.00.
        lblDeposit.Text = "Deposit of " & _DepositAmount.ToString("C2") & " on " & _DepositDate.ToShortDateString & "    Split total: " & total.ToString("C2") & "    Left: " & (_DepositAmount - total).ToString("C2")
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        ' Commits the cell being edited, so its value reaches the row before the lines are
        ' checked.
        dgvSplits.EndEdit()
        ' Lines still in edit are kept; an untouched new line is dropped.
        For Each drv As DataRowView In dtSplits.DefaultView.Cast(Of DataRowView).ToList()
            ' A new line with no account and an amount of 0 is dropped. Every other line,
            ' including one still in edit, is committed.
            If drv.IsNew AndAlso drv("Account").ToString.Length = 0 AndAlso CDec(drv("Amount")) = 0 Then drv.CancelEdit() Else drv.EndEdit()
        Next
        Dim problem As String = CheckSplits()
        If problem.Length > 0 Then
            MessageBox.Show(problem, "Split", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        _Splits = New ArrayList
        ' The amount is written with the invariant culture, so 1234.5 is always "1234.5" and never
        ' "1234,5". DisableFormatting keeps each element on one line.
        For Each r As BankTransactionsRow In dtSplits.Select()
            _Splits.Add(New XElement("DEPOSIT",
                New XElement("Account", r.Account),
                New XElement("Amount", r.Amount.ToString(CultureInfo.InvariantCulture)),
                New XElement("Memo", r.Memo),
                New XElement("TranClass", r.TranClass),
                New XElement("CustomerJob", r.CustomerJob),
                New XElement("Billable", r.Billable.ToString),
                New XElement("TXNID", r.TxnID)).ToString(SaveOptions.DisableFormatting))
        Next
        ' Setting DialogResult closes the modal dialog, and the caller then reads GetSplits.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnClearSplit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearSplit.Click
        ' Returns OK with no lines, so the caller must check ClearSplit to tell this apart from a
        ' save.
        _ClearSplit = True
        _Splits = Nothing
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        _Splits = Nothing
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnUndeposited_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUndeposited.Click
        ' The dialog gets the same table, so the totals are recomputed after it returns.
        fmUndepositedFunds.ShowDialog(dtSplits)
        ShowTotals()
    End Sub

    Private Sub dgvSplits_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvSplits.CellEndEdit
        ShowTotals()
    End Sub

    ''' <summary>
    ''' Without this, a value that is not in a combo list would raise an error from the grid.
    ''' </summary>
    Private Sub dgvSplits_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgvSplits.DataError
        ' A value missing from a list (e.g. a name added in QuickBooks later) stays as typed.
        e.ThrowException = False
    End Sub

    Private Shared Sub BindList(ByVal col As DataGridViewComboBoxColumn, ByVal list As DataTable)
        ' The old list is detached first, so a missing new list leaves the column empty rather
        ' than stale.
        col.DataSource = Nothing
        If list Is Nothing Then Return
        ' The blank first entry lets a line have no account, class or customer.
        Dim names As New List(Of String) From {""}
        For Each r As DataRow In list.Rows
            names.Add(r("FullName").ToString)
        Next
        col.DataSource = names
    End Sub

    ''' <summary>
    ''' Binds the account, class and customer lists to the line columns.
    ''' </summary>
    Public Sub ResetQBData()
        ' With no provider, the lists are left unbound.
        If ActImportUIProcess.GAcctSoftProvider Is Nothing Then Return
        BindList(colAccount, ActImportUIProcess.AcctList)
        BindList(colClass, ActImportUIProcess.ClassList)
        BindList(colCustomer, ActImportUIProcess.CustomerList)
        ShowClasses()
        ShowAccountNbr()
    End Sub

    Public Sub ShowClasses()
        If ActImportUIProcess.CurrentSettings IsNot Nothing Then colClass.Visible = ActImportUIProcess.CurrentSettings.ShowClasses
    End Sub

    ''' <summary>
    ''' Lists accounts as "number name" when the settings ask for account numbers.
    ''' </summary>
    Public Sub ShowAccountNbr()
        If ActImportUIProcess.CurrentSettings Is Nothing OrElse ActImportUIProcess.AcctList Is Nothing Then Return
        ' The display setting is cleared before the data source changes, because the old
        ' DisplayMember may not exist in the new source.
        colAccount.DisplayMember = ""
        If ActImportUIProcess.CurrentSettings.ShowAcctNbr Then
            Dim items As New DataTable
            items.Columns.Add("FullName")
            items.Columns.Add("Display")
            items.Rows.Add("", "")
            For Each r As DataRow In ActImportUIProcess.AcctList.Rows
                ' The grid stores FullName while showing "number name": number "4000" and name
                ' "Sales" show as "4000 Sales", and an account with no number shows just "Sales"
                ' after Trim.
                items.Rows.Add(r("FullName"), (r("AccountNumber").ToString & " " & r("FullName").ToString).Trim)
            Next
            colAccount.DataSource = items
            colAccount.ValueMember = "FullName"
            colAccount.DisplayMember = "Display"
        Else
            ' BindList binds a plain list of strings, so no value member may be set.
            colAccount.ValueMember = ""
            BindList(colAccount, ActImportUIProcess.AcctList)
        End If
    End Sub

    Private Sub InitializeComponent()
        dgvSplits = New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        colAccount = New DataGridViewComboBoxColumn With {.DataPropertyName = "Account", .HeaderText = "Account", .FillWeight = 160}
        colClass = New DataGridViewComboBoxColumn With {.DataPropertyName = "TranClass", .HeaderText = "Class"}
        colCustomer = New DataGridViewComboBoxColumn With {.DataPropertyName = "CustomerJob", .HeaderText = "Customer:Job", .FillWeight = 130}
        dgvSplits.Columns.AddRange(colAccount,
            New DataGridViewTextBoxColumn With {.DataPropertyName = "Amount", .HeaderText = "Amount", .FillWeight = 60},
            New DataGridViewTextBoxColumn With {.DataPropertyName = "Memo", .HeaderText = "Memo", .FillWeight = 140},
            colClass, colCustomer)
        dgvSplits.DataSource = dtSplits
        lblDeposit = New Label With {.Dock = DockStyle.Top, .Height = 24, .TextAlign = ContentAlignment.MiddleLeft}
        btnUndeposited = New Button With {.Text = "Undeposited Funds...", .AutoSize = True}
        btnSave = New Button With {.Text = "Save", .AutoSize = True}
        btnClearSplit = New Button With {.Text = "Clear Split", .AutoSize = True}
        btnCancel = New Button With {.Text = "Cancel", .AutoSize = True}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {btnCancel, btnSave, btnClearSplit, btnUndeposited})
        Controls.AddRange(New Control() {dgvSplits, lblDeposit, buttons})
        ClientSize = New Size(760, 320)
        StartPosition = FormStartPosition.CenterParent
        Text = "Split Deposit"
        AcceptButton = btnSave
        CancelButton = btnCancel
    End Sub

End Class
