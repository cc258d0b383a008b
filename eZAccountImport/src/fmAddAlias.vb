Imports VelvoTix.CommonClasses

''' <summary>
''' Makes an alias from a transaction: rows whose memo holds the text get the payee, account,
''' class and customer chosen here.
''' </summary>
Public Class fmAddAlias
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbMemo As TextBox
    Friend WithEvents cboPayee As ComboBox
    Friend WithEvents cboAccount As ComboBox
    Friend WithEvents cboClass As ComboBox
    Friend WithEvents cboCustomer As ComboBox
    Friend WithEvents lblClass As Label
    Friend WithEvents lblCustomer As Label
    Friend WithEvents btnSave As Button
    Friend WithEvents btnClose As Button

    ''' <summary>
    ''' ResetQBData returns at once while no accounting provider is set, so the lists stay empty
    ''' until ResetQBData is called again.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ResetQBData()
    End Sub

    ''' <summary>
    ''' Fills the window from the transaction the alias is made from.
    ''' </summary>
    Public Sub SetInfo(ByVal memo As String, ByVal payee As String, ByVal account As String, ByVal tranClass As String, ByVal customer As String)
        ' Text is set rather than SelectedItem, so a value that is missing from a list still shows
        ' and is what SaveAlias sends.
        tbMemo.Text = memo
        cboPayee.Text = payee
        cboAccount.Text = account
        cboClass.Text = tranClass
        cboCustomer.Text = customer
    End Sub

    ''' <summary>
    ''' Saves the alias; tells what is wrong, or "" when it was saved.
    ''' </summary>
    Public Function SaveAlias() As String
        ' A memo of only spaces is rejected, because the memo is trimmed before it is checked and
        ' before it is saved.
        If tbMemo.Text.Trim.Length = 0 Then Return "Please enter the memo text the alias looks for."
        ' The four lengths add up to zero only when every field is empty, so filling any one of
        ' them is enough to save.
        If cboPayee.Text.Length + cboAccount.Text.Length + cboClass.Text.Length + cboCustomer.Text.Length = 0 Then Return "Please choose what the alias sets."
        ' The customer is passed before the account here, unlike in SetInfo. A class is sent only
        ' while its combo is visible; otherwise "" goes in its place.
        ActImportUIProcess.AddAlias(tbMemo.Text.Trim, cboPayee.Text, cboCustomer.Text, cboAccount.Text, If(cboClass.Visible, cboClass.Text, ""))
        Return ""
    End Function

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        ' On a problem the window stays open. On success it is hidden rather than closed, so the
        ' same instance and its filled lists are used for the next alias.
        Dim problem As String = SaveAlias()
        If problem.Length > 0 Then
            MessageBox.Show(problem, "Alias", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Me.Hide()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Shared with fmAddVendorCust, this fills a combo from the FullName column of each row. A
    ''' Nothing list leaves the combo empty.
    ''' </summary>
    Friend Shared Sub FillNames(ByVal combo As ComboBox, ByVal list As DataTable)
        ' The current text is kept and put back after the items are cleared, so reloading the
        ' lists does not lose a value already set or typed.
        Dim text As String = combo.Text
        combo.Items.Clear()
        If list IsNot Nothing Then
            For Each r As DataRow In list.Rows
                combo.Items.Add(r("FullName").ToString)
            Next
        End If
        combo.Text = text
    End Sub

    ''' <summary>
    ''' Lists the payees, accounts, classes and customers again after QuickBooks data was reloaded.
    ''' </summary>
    Public Sub ResetQBData()
        ' Without a provider nothing is reloaded, and the lists keep their old items.
        If ActImportUIProcess.GAcctSoftProvider Is Nothing Then Return
        FillNames(cboPayee, ActImportUIProcess.PayeeList)
        ' ShowAccountNbr fills the account list itself, because it also has to switch the number
        ' formatting.
        ShowAccountNbr()
        FillNames(cboClass, ActImportUIProcess.ClassList)
        FillNames(cboCustomer, ActImportUIProcess.CustomerList)
        ShowClasses()
        ShowCustomers()
    End Sub

    Public Sub ShowClasses()
        If ActImportUIProcess.CurrentSettings Is Nothing Then Return
        cboClass.Visible = ActImportUIProcess.CurrentSettings.ShowClasses
        lblClass.Visible = cboClass.Visible
    End Sub

    ''' <summary>
    ''' Lists the accounts with their numbers in front when the settings ask for account numbers.
    ''' </summary>
    Public Sub ShowAccountNbr()
        If ActImportUIProcess.CurrentSettings Is Nothing OrElse ActImportUIProcess.GAcctSoftProvider Is Nothing Then Return
        FillNames(cboAccount, ActImportUIProcess.AcctList)
        ' The Format event below runs only while FormattingEnabled is True. When it is False the
        ' plain full name is shown.
        cboAccount.FormattingEnabled = ActImportUIProcess.CurrentSettings.ShowAcctNbr
    End Sub

    Private Sub cboAccount_Format(ByVal sender As Object, ByVal e As ListControlConvertEventArgs) Handles cboAccount.Format
        e.Value = AccountWithNumber(e.ListItem.ToString)
    End Sub

    ''' <summary>"number name" of an account when it has a number, else its name.</summary>
    Friend Shared Function AccountWithNumber(ByVal fullName As String) As String
        ' The account is found by an exact FullName match in AcctList, and apostrophes are doubled
        ' so a name like O'Neil does not break the filter. For example, "Checking" with
        ' AccountNumber "1000" gives "1000 Checking"; with no matching row, or an empty number,
        ' the name comes back unchanged.
        Dim dv As New DataView(ActImportUIProcess.AcctList)
        dv.RowFilter = "FullName = '" & fullName.Replace("'", "''") & "'"
        If dv.Count > 0 AndAlso dv(0)("AccountNumber").ToString.Length > 0 Then Return dv(0)("AccountNumber").ToString & " " & fullName
        Return fullName
    End Function

    Public Sub ShowCustomers()
        If ActImportUIProcess.CurrentSettings Is Nothing Then Return
        cboCustomer.Visible = ActImportUIProcess.CurrentSettings.ShowCustomers
        lblCustomer.Visible = cboCustomer.Visible
    End Sub

    Private Sub InitializeComponent()
        Dim tlp As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}
        tlp.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
        tlp.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        tbMemo = New TextBox With {.Dock = DockStyle.Fill}
        cboPayee = New ComboBox With {.Dock = DockStyle.Fill}
        cboAccount = New ComboBox With {.Dock = DockStyle.Fill}
        cboClass = New ComboBox With {.Dock = DockStyle.Fill}
        cboCustomer = New ComboBox With {.Dock = DockStyle.Fill}
        lblClass = New Label With {.Text = "Class:", .AutoSize = True}
        lblCustomer = New Label With {.Text = "Customer:Job:", .AutoSize = True}
        tlp.Controls.Add(New Label With {.Text = "Memo contains:", .AutoSize = True}) : tlp.Controls.Add(tbMemo)
        tlp.Controls.Add(New Label With {.Text = "Payee:", .AutoSize = True}) : tlp.Controls.Add(cboPayee)
        tlp.Controls.Add(New Label With {.Text = "Account:", .AutoSize = True}) : tlp.Controls.Add(cboAccount)
        tlp.Controls.Add(lblClass) : tlp.Controls.Add(cboClass)
        tlp.Controls.Add(lblCustomer) : tlp.Controls.Add(cboCustomer)
        btnSave = New Button With {.Text = "Save", .AutoSize = True}
        btnClose = New Button With {.Text = "Close", .AutoSize = True}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {btnClose, btnSave})
        Controls.AddRange(New Control() {tlp, buttons})
        ClientSize = New Size(460, 220)
        StartPosition = FormStartPosition.CenterParent
        Text = "Add Alias"
        AcceptButton = btnSave
    End Sub

End Class
