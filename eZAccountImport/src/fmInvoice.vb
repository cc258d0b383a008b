Imports System.Globalization
Imports VelvoTix.CommonClasses.CommonTables

''' <summary>
''' Picks open QuickBooks documents of one name (invoices of a customer, bills of a vendor) that a
''' bank transaction pays. The amount goes to the picked documents in list order.
''' </summary>
Public MustInherit Class fmAssignBase
    Inherits System.Windows.Forms.Form

    Private _Amount As Decimal
    ''' <summary>
    ''' Subclasses fill this table in LoadDocs with positional Rows.Add calls, so those calls depend
    ''' on the column order set in the constructor.
    ''' </summary>
    Protected ReadOnly _Docs As New DataTable
    ''' <summary>
    ''' The XML result of the last successful ApplyPicked. It is "" until then, and SetTransaction
    ''' clears it again.
    ''' </summary>
    Private _TranItems As String = ""
    Private _Account As String = ""

    Friend WithEvents cboName As ComboBox
    Friend WithEvents dgvDocs As DataGridView
    Friend WithEvents lblAmount As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Protected MustOverride ReadOnly Property NameKind As String
    Protected MustOverride ReadOnly Property DocKind As String
    Protected MustOverride Function NameList() As DataTable
    ''' <summary>Adds the open documents of the name to _Docs (Apply, TxnID, RefNo, DocDate, OpenAmount, Account).</summary>
    Protected MustOverride Sub LoadDocs(ByVal name As String)
    Protected MustOverride Function ItemElement(ByVal doc As DataRow, ByVal pay As Decimal) As XElement

    Protected Sub New()
        ' Apply is Boolean so the grid shows a tick box and Select("Apply = True") can read it.
        _Docs.Columns.Add("Apply", GetType(Boolean))
        _Docs.Columns.Add("TxnID")
        _Docs.Columns.Add("RefNo")
        _Docs.Columns.Add("DocDate")
        ' OpenAmount is Decimal so ApplyPicked can compare it with the amount left, using
        ' Math.Min.
        _Docs.Columns.Add("OpenAmount", GetType(Decimal))
        _Docs.Columns.Add("Account")
        cboName = New ComboBox With {.Dock = DockStyle.Top, .AutoCompleteMode = AutoCompleteMode.SuggestAppend, .AutoCompleteSource = AutoCompleteSource.ListItems}
        lblAmount = New Label With {.Dock = DockStyle.Top, .Height = 24, .TextAlign = ContentAlignment.MiddleLeft}
        ' Users cannot add rows, so the grid holds only the documents that LoadDocs found.
        dgvDocs = New DataGridView With {.Dock = DockStyle.Fill, .DataSource = _Docs, .AllowUserToAddRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        btnOK = New Button With {.Text = "OK", .AutoSize = True}
        ' Cancel closes the modal window through its DialogResult. OK sets DialogResult only after
        ' ApplyPicked succeeds, so a problem keeps the window open.
        btnCancel = New Button With {.Text = "Cancel", .AutoSize = True, .DialogResult = DialogResult.Cancel}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {btnCancel, btnOK})
        Controls.AddRange(New Control() {dgvDocs, cboName, lblAmount, buttons})
        ClientSize = New Size(560, 300)
        StartPosition = FormStartPosition.CenterParent
        CancelButton = btnCancel
    End Sub

    ''' <summary>The name picked.</summary>
    Protected ReadOnly Property PickedName As String
        Get
            Return cboName.Text
        End Get
    End Property

    ''' <summary>The picked documents with the amount paid on each, as the provider reads TranItems.</summary>
    Public ReadOnly Property TranItems As String
        Get
            Return _TranItems
        End Get
    End Property

    ''' <summary>The AR or AP account of the first picked document.</summary>
    Protected ReadOnly Property DocAccount As String
        Get
            Return _Account
        End Get
    End Property

    ''' <summary>
    ''' Opens the window for a transaction, with its payee as the name.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal row As BankTransactionsRow) As DialogResult
        ' The window is filled before it is shown, so it opens on the transaction's payee and
        ' documents.
        SetTransaction(row)
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Fills the window from a transaction: its amount, and the payee's open documents.
    ''' </summary>
    Public Sub SetTransaction(ByVal row As BankTransactionsRow)
        ' Abs lets deposits and withdrawals alike give a positive amount to spread over documents.
        _Amount = Math.Abs(row.Amount)
        _TranItems = ""
        Text = "Assign " & DocKind & "s"
        ' The names are reloaded before the payee is set, because ResetQBData puts back whatever
        ' text the combo held when it started.
        ResetQBData()
        cboName.Text = row.Payee
        LoadPicked()
    End Sub

    Private Sub LoadPicked()
        ' Documents of the previous name are dropped before the new name's documents are added.
        _Docs.Clear()
        If cboName.Text.Length > 0 Then LoadDocs(cboName.Text)
        ' The rows LoadDocs added are marked unchanged.
        _Docs.AcceptChanges()
        lblAmount.Text = "Amount to apply: " & _Amount.ToString("C2") & "    " & _Docs.Rows.Count.ToString & " open " & DocKind.ToLower & "(s)"
    End Sub

    ''' <summary>
    ''' Leave is handled too, so a name that is typed and then tabbed away from also reloads its
    ''' documents.
    ''' </summary>
    Private Sub cboName_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboName.SelectionChangeCommitted, cboName.Leave
        LoadPicked()
    End Sub

    ''' <summary>
    ''' Builds TranItems from the ticked documents; tells what is wrong, or "" when all is well.
    ''' </summary>
    Public Function ApplyPicked() As String
        ' Both commits are needed so a tick still being edited in the grid reaches _Docs before
        ' Select reads Apply.
        dgvDocs.EndEdit()
        For Each drv As DataRowView In _Docs.DefaultView
            drv.EndEdit()
        Next
        If _Docs.Rows.Count = 0 Then Return "There are no open " & DocKind.ToLower & "s for " & NameKind.ToLower & " '" & cboName.Text & "'."
        Dim picked As DataRow() = _Docs.Select("Apply = True")
        If picked.Length = 0 Then Return "Please tick the " & DocKind.ToLower & "(s) that this transaction pays."
        ' The amount is spent over the picked rows in order, each taking the smaller of what is
        ' left and its open amount. For example, 150 over documents open for 100 and 80 gives 100
        ' and then 50. A third picked document would get 0 and end the loop.
        Dim left As Decimal = _Amount
        Dim items As New List(Of XElement)
        For Each doc As DataRow In picked
            Dim pay As Decimal = Math.Min(left, CDec(doc("OpenAmount")))
            ' The loop stops once nothing is left (or a document's open amount is 0 or less), so
            ' the remaining picked documents get no item. Money beyond the total open amount is
            ' not placed anywhere.
            If pay <= 0 Then Exit For
            items.Add(ItemElement(doc, pay))
            left -= pay
        Next
        ' Only the first picked row's account is kept, even when later rows carry another account.
        _Account = picked(0)("Account").ToString
        ' The root is "INVOICELIST" or "BILLLIST", and DisableFormatting writes the whole list on
        ' one line.
        _TranItems = New XElement(DocKind.ToUpper & "LIST", items).ToString(SaveOptions.DisableFormatting)
        Return ""
    End Function

    Protected Shared Function Amt(ByVal value As Decimal) As String
        ' The invariant culture always gives a point as the decimal separator, and "0.00" adds no
        ' group separators, so 1234.5 becomes "1234.50" in any locale.
        Return value.ToString("0.00", CultureInfo.InvariantCulture)
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim problem As String = ApplyPicked()
        If problem.Length > 0 Then
            MessageBox.Show(problem, "Assign " & DocKind, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Lists the names again after QuickBooks data was reloaded.
    ''' </summary>
    Public Sub ResetQBData()
        If ActImportUIProcess.GAcctSoftProvider Is Nothing Then Return
        Dim name As String = cboName.Text
        cboName.Items.Clear()
        ' The names come from each subclass's list, read by the FullName column.
        For Each r As DataRow In NameList().Rows
            cboName.Items.Add(r("FullName").ToString)
        Next
        cboName.Text = name
    End Sub

End Class

''' <summary>
''' Open invoices of the customer, for a deposit received as a payment against them.
''' </summary>
Public Class fmInvoice
    Inherits fmAssignBase

    Protected Overrides ReadOnly Property NameKind As String
        Get
            Return "Customer"
        End Get
    End Property

    Protected Overrides ReadOnly Property DocKind As String
        Get
            Return "Invoice"
        End Get
    End Property

    Public ReadOnly Property Customer As String
        Get
            Return PickedName
        End Get
    End Property

    Public ReadOnly Property ARAccount As String
        Get
            Return DocAccount
        End Get
    End Property

    Protected Overrides Function NameList() As DataTable
        Return ActImportUIProcess.CustomerList
    End Function

    Protected Overrides Sub LoadDocs(ByVal name As String)
        For Each inv As InvoiceRow In ActImportUIProcess.Invoices
            ' Names are matched ignoring case, and only invoices with a positive due amount are
            ' offered.
            If String.Equals(inv("Customer").ToString, name, StringComparison.OrdinalIgnoreCase) AndAlso CDec(inv("DueAmt")) > 0 Then
                ' DueAmt becomes OpenAmount, so no invoice is paid more than it still owes.
                _Docs.Rows.Add(False, inv("TxnID"), inv("RefNumber"), inv("TxnDate"), inv("DueAmt"), inv("ARAccount"))
            End If
        Next
    End Sub

    Protected Overrides Function ItemElement(ByVal doc As DataRow, ByVal pay As Decimal) As XElement
        ' An invoice item carries only its id and the amount paid. The AR account is given once,
        ' through ARAccount.
        Return New XElement("INVOICE", New XElement("TXNID", doc("TxnID")), New XElement("AMT", Amt(pay)))
    End Function

End Class

''' <summary>
''' Open bills of the vendor, for a payment made as a bill payment.
''' </summary>
Public Class fmBill
    Inherits fmAssignBase

    Protected Overrides ReadOnly Property NameKind As String
        Get
            Return "Vendor"
        End Get
    End Property

    Protected Overrides ReadOnly Property DocKind As String
        Get
            Return "Bill"
        End Get
    End Property

    Public ReadOnly Property Vendor As String
        Get
            Return PickedName
        End Get
    End Property

    Protected Overrides Function NameList() As DataTable
        Return ActImportUIProcess.VendorList
    End Function

    Protected Overrides Sub LoadDocs(ByVal name As String)
        For Each bill As BillsRow In ActImportUIProcess.Bills
            ' Bills marked paid are skipped, and so are bills whose Amount is 0 or less.
            If String.Equals(bill("Vendor").ToString, name, StringComparison.OrdinalIgnoreCase) AndAlso Not CBool(bill("IsPaid")) AndAlso CDec(bill("Amount")) > 0 Then
                ' The bill's full Amount is used as its open amount. A missing DateAdd shows as
                ' "", and any other date as a short date in the current culture.
                _Docs.Rows.Add(False, bill("TxnID"), bill("RefNo"), If(IsDBNull(bill("DateAdd")), "", CDate(bill("DateAdd")).ToShortDateString), bill("Amount"), bill("APAccount"))
            End If
        Next
    End Sub

    Protected Overrides Function ItemElement(ByVal doc As DataRow, ByVal pay As Decimal) As XElement
        ' Unlike an invoice item, each bill item carries its own AP account.
        Return New XElement("BILL", New XElement("TXNID", doc("TxnID")), New XElement("AMT", Amt(pay)), New XElement("APACCOUNT", doc("Account")))
    End Function

End Class
