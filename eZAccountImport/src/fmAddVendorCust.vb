Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables

''' <summary>
''' Adds a vendor or a customer (or a job of a customer) to QuickBooks and to the payee list.
''' </summary>
Public Class fmAddVendorCust
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbName As TextBox
    Friend WithEvents rbVendor As RadioButton
    Friend WithEvents rbCustomer As RadioButton
    Friend WithEvents cboParent As ComboBox
    Friend WithEvents lblParent As Label
    Friend WithEvents cboAccount As ComboBox
    Friend WithEvents lblAccount As Label
    Friend WithEvents tbAddr1, tbAddr2, tbCity, tbState, tbZip, tbCountry As TextBox
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnClose As Button

    ''' <summary>
    ''' Only the account list is filled here. The parent-customer list is filled the first time
    ''' ShowCustomers finds it needed.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ShowAccountNbr()
        ShowCustomers()
    End Sub

    ''' <summary>
    ''' Starts a new name from a transaction's memo; kind is "Vendor" or "Customer".
    ''' </summary>
    Public Sub SetInfo(ByVal memo As String, ByVal kind As String)
        ' A Nothing memo becomes "", so Trim does not fail on it.
        tbName.Text = If(memo, "").Trim
        ' Any kind other than exactly "Customer" gives a vendor. Both radios are set so that
        ' neither keeps the state of the previous name.
        rbCustomer.Checked = (kind = "Customer")
        rbVendor.Checked = Not rbCustomer.Checked
        cboParent.Text = ""
        cboAccount.Text = ""
        ' The address boxes are cleared so an address typed for the previous name is not added to
        ' this one.
        For Each tb As TextBox In New TextBox() {tbAddr1, tbAddr2, tbCity, tbState, tbZip, tbCountry}
            tb.Text = ""
        Next
    End Sub

    ''' <summary>
    ''' Adds the name to QuickBooks; tells what is wrong, or "" when it was added.
    ''' </summary>
    Public Function AddPayee() As String
        ' Colons are turned into spaces because a colon joins a parent and a job in a full name;
        ' "A:B" becomes "A B". The trim runs first, so only inner colons remain to replace.
        Dim name As String = tbName.Text.Trim.Replace(":", " ")
        If name.Length = 0 Then Return "Please enter the name."
        ' The result is "Parent:name" only for a customer whose parent combo is showing and has a
        ' value. For example, parent "Jones" with name "Kitchen" gives "Jones:Kitchen"; in every
        ' other case it is just the name.
        Dim fullName As String = If(rbCustomer.Checked AndAlso cboParent.Visible AndAlso cboParent.Text.Length > 0, cboParent.Text & ":" & name, name)
        Dim dv As New DataView(ActImportUIProcess.PayeeList)
        dv.RowFilter = "FullName = '" & CommonFucntions.CommonFunctions.FilterSafeString(fullName) & "'"
        ' The name is checked against the whole payee list by exact full name, and a duplicate is
        ' reported without calling QuickBooks.
        If dv.Count > 0 Then Return "'" & fullName & "' is already in QuickBooks."
        Try
            If rbVendor.Checked Then
                ' The new table only supplies a typed row to fill; the row is never added to it.
                Dim row As VendorsRow = New VendorsDataTable().NewVendorsRow
                row.Name = name
                ' Vendors have no parent, so the full and display names are the trimmed name
                ' itself.
                row.FullName = name
                row.DisplayName = name
                ' The chosen default account is stored through the string indexer under
                ' "PrefillAccount".
                row("PrefillAccount") = cboAccount.Text
                row.BillAddr1 = tbAddr1.Text : row.BillAddr2 = tbAddr2.Text : row.BillCity = tbCity.Text
                row.BillState = tbState.Text : row.BillPostalCode = tbZip.Text : row.Country = tbCountry.Text
                ActImportUIProcess.AddVendor(row)
                ActImportUIProcess.VendorList = Nothing
            Else
                Dim row As CustomersRow = New CustomersDataTable().NewCustomersRow
                row.Name = name
                row.FullName = fullName
                row.DisplayName = fullName
                ' The name itself holds no colon after the replace above, so a colon here means a
                ' job under a parent: SubLevel 1, else 0.
                row.SubLevel = If(fullName.Contains(":"), 1, 0)
                row.BillAddr1 = tbAddr1.Text : row.BillAddr2 = tbAddr2.Text : row.BillCity = tbCity.Text
                row.BillState = tbState.Text : row.BillPostalCode = tbZip.Text : row.Country = tbCountry.Text
                ActImportUIProcess.AddCustomer(row)
            End If
        Catch ex As Exception
            ' Any failure while adding becomes the message that btnAdd_Click shows, and the window
            ' stays open.
            Return "QuickBooks did not add '" & fullName & "': " & ex.Message
        End Try
        Return ""
    End Function

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim problem As String = AddPayee()
        If problem.Length > 0 Then
            MessageBox.Show(problem, "Add " & If(rbVendor.Checked, "Vendor", "Customer"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            ' The message shows the name as typed, without the parent, even when a job was added.
            MessageBox.Show("'" & tbName.Text.Trim & "' was added to QuickBooks.", "Informational", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Hide()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires when rbCustomer is checked and when it is unchecked, so every switch
    ''' between the two radios passes here. The default account is offered only for vendors.
    ''' </summary>
    Private Sub rbCustomer_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbCustomer.CheckedChanged
        ShowCustomers()
        cboAccount.Visible = rbVendor.Checked
        lblAccount.Visible = rbVendor.Checked
    End Sub

    ''' <summary>
    ''' The form has no class field; SetClassesDisplays reaches every form that shows classes.
    ''' </summary>
    Public Sub ShowClasses()
    End Sub

    ''' <summary>
    ''' Lists the vendor's default accounts, with their numbers when the settings ask for them.
    ''' </summary>
    Public Sub ShowAccountNbr()
        If ActImportUIProcess.CurrentSettings Is Nothing OrElse ActImportUIProcess.GAcctSoftProvider Is Nothing Then Return
        fmAddAlias.FillNames(cboAccount, ActImportUIProcess.AcctList)
        cboAccount.FormattingEnabled = ActImportUIProcess.CurrentSettings.ShowAcctNbr
    End Sub

    Private Sub cboAccount_Format(ByVal sender As Object, ByVal e As ListControlConvertEventArgs) Handles cboAccount.Format
        e.Value = fmAddAlias.AccountWithNumber(e.ListItem.ToString)
    End Sub

    ''' <summary>
    ''' Offers a parent customer (to add a job) when customers/jobs are shown.
    ''' </summary>
    Public Sub ShowCustomers()
        ' The parent list is shown only for a customer, and only when the settings ask for
        ' customers.
        Dim show As Boolean = rbCustomer.Checked AndAlso ActImportUIProcess.CurrentSettings IsNot Nothing AndAlso ActImportUIProcess.CurrentSettings.ShowCustomers
        ' The list is filled only while it is empty, so later calls keep the customers loaded the
        ' first time.
        If show AndAlso cboParent.Items.Count = 0 AndAlso ActImportUIProcess.GAcctSoftProvider IsNot Nothing Then fmAddAlias.FillNames(cboParent, ActImportUIProcess.CustomerList)
        cboParent.Visible = show
        lblParent.Visible = show
    End Sub

    Private Sub InitializeComponent()
        Dim tlp As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}
        tlp.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
        tlp.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        tbName = New TextBox With {.Dock = DockStyle.Fill}
        rbVendor = New RadioButton With {.Text = "Vendor", .AutoSize = True, .Checked = True}
        rbCustomer = New RadioButton With {.Text = "Customer", .AutoSize = True}
        Dim kinds As New FlowLayoutPanel With {.AutoSize = True}
        kinds.Controls.AddRange(New Control() {rbVendor, rbCustomer})
        cboParent = New ComboBox With {.Dock = DockStyle.Fill}
        lblParent = New Label With {.Text = "Job of customer:", .AutoSize = True}
        cboAccount = New ComboBox With {.Dock = DockStyle.Fill}
        lblAccount = New Label With {.Text = "Default account:", .AutoSize = True}
        tbAddr1 = New TextBox With {.Dock = DockStyle.Fill} : tbAddr2 = New TextBox With {.Dock = DockStyle.Fill}
        tbCity = New TextBox With {.Dock = DockStyle.Fill} : tbState = New TextBox With {.Dock = DockStyle.Fill}
        tbZip = New TextBox With {.Dock = DockStyle.Fill} : tbCountry = New TextBox With {.Dock = DockStyle.Fill}
        tlp.Controls.Add(New Label With {.Text = "Name:", .AutoSize = True}) : tlp.Controls.Add(tbName)
        tlp.Controls.Add(New Label With {.Text = "Add as:", .AutoSize = True}) : tlp.Controls.Add(kinds)
        tlp.Controls.Add(lblParent) : tlp.Controls.Add(cboParent)
        tlp.Controls.Add(lblAccount) : tlp.Controls.Add(cboAccount)
        tlp.Controls.Add(New Label With {.Text = "Address:", .AutoSize = True}) : tlp.Controls.Add(tbAddr1)
        tlp.Controls.Add(New Label) : tlp.Controls.Add(tbAddr2)
        tlp.Controls.Add(New Label With {.Text = "City:", .AutoSize = True}) : tlp.Controls.Add(tbCity)
        tlp.Controls.Add(New Label With {.Text = "State:", .AutoSize = True}) : tlp.Controls.Add(tbState)
        tlp.Controls.Add(New Label With {.Text = "Postal code:", .AutoSize = True}) : tlp.Controls.Add(tbZip)
        tlp.Controls.Add(New Label With {.Text = "Country:", .AutoSize = True}) : tlp.Controls.Add(tbCountry)
        btnAdd = New Button With {.Text = "Add", .AutoSize = True}
        btnClose = New Button With {.Text = "Close", .AutoSize = True}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {btnClose, btnAdd})
        Controls.AddRange(New Control() {tlp, buttons})
        ClientSize = New Size(460, 360)
        StartPosition = FormStartPosition.CenterParent
        Text = "Add Vendor or Customer"
        AcceptButton = btnAdd
    End Sub

End Class
