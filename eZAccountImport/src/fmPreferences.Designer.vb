<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fmPreferences
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents utcPreferences As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents nudQBDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents ubSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ubClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ImportBrowseBtn As System.Windows.Forms.Button
    Friend WithEvents rbNoAuto As System.Windows.Forms.RadioButton
    Friend WithEvents rbAcctNbrNo As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' One row of a settings page: a caption and its choices side by side.
    ''' </summary>
    Private Shared Sub AddSetting(ByVal page As TableLayoutPanel, ByVal caption As String, ByVal ParamArray choices() As Control)
        Dim flp As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0)}
        flp.Controls.AddRange(choices)
        page.Controls.Add(New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left})
        page.Controls.Add(flp)
    End Sub

    Private Shared Function NewPage(ByVal tabs As Infragistics.Win.UltraWinTabControl.UltraTabControl, ByVal page As Infragistics.Win.UltraWinTabControl.UltraTabPageControl, ByVal caption As String) As TableLayoutPanel
        Dim tlp As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
        tlp.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 230))
        tlp.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        page.Controls.Add(tlp)
        Dim tab As New Infragistics.Win.UltraWinTabControl.UltraTab With {.Key = caption, .Text = caption, .TabPage = page}
        tabs.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {tab})
        Return tlp
    End Function

    Private Shared Function RB(ByVal text As String) As RadioButton
        Return New RadioButton With {.Text = text, .AutoSize = True}
    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.utcPreferences = New Infragistics.Win.UltraWinTabControl.UltraTabControl With {.Dock = DockStyle.Fill}
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.TableLayoutPanel2 = NewPage(utcPreferences, UltraTabPageControl1, "General")
        Me.TableLayoutPanel3 = NewPage(utcPreferences, UltraTabPageControl2, "Matching")
        Me.TableLayoutPanel4 = NewPage(utcPreferences, UltraTabPageControl3, "Defaults")
        Me.TableLayoutPanel5 = NewPage(utcPreferences, UltraTabPageControl4, "Display")
        Me.TableLayoutPanel7 = NewPage(utcPreferences, UltraTabPageControl5, "Company Files")
        Me.DataMapFolderDlg = New System.Windows.Forms.FolderBrowserDialog

        ' General
        Me.DefaultDateRB = RB("Default") : Me.DefaultDateRB.Checked = True
        Me.USFormatRB = RB("US (MM/DD/YY)")
        Me.UKFormatRB = RB("UK (DD/MM/YY)")
        Me.SAFormatRB = RB("South Africa (DD/MM/YYYY)")
        AddSetting(TableLayoutPanel2, "QIF date format:", DefaultDateRB, USFormatRB, UKFormatRB, SAFormatRB)
        Me.VAT_YES_RB = RB("Yes") : Me.VAT_No_RB = RB("No")
        AddSetting(TableLayoutPanel2, "Amounts include VAT:", VAT_YES_RB, VAT_No_RB)
        Me.rbMultiCurrencyYes = RB("Yes") : Me.rbMultiCurrencyNo = RB("No")
        AddSetting(TableLayoutPanel2, "Multi-currency:", rbMultiCurrencyYes, rbMultiCurrencyNo)
        Me.rbDeDupYes = RB("Yes") : Me.rbDeDupNo = RB("No")
        AddSetting(TableLayoutPanel2, "Remove duplicate transactions:", rbDeDupYes, rbDeDupNo)
        Me.cbxExpenseOrItems = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150}
        Me.cbxExpenseOrItems.Items.AddRange(New Object() {"Expense", "Items"})
        AddSetting(TableLayoutPanel2, "Line type:", cbxExpenseOrItems)

        ' Matching
        Me.rbRefYes = RB("Yes") : Me.rbRefNo = RB("No")
        AddSetting(TableLayoutPanel3, "Match reference number:", rbRefYes, rbRefNo)
        Me.rbtnExactYes = RB("Yes") : Me.rbtnExactNo = RB("No") : Me.rbtnExactNo.Checked = True
        AddSetting(TableLayoutPanel3, "Reference number exactly:", rbtnExactYes, rbtnExactNo)
        Me.rbAcctYes = RB("Yes") : Me.rbAcctNo = RB("No")
        AddSetting(TableLayoutPanel3, "Match account:", rbAcctYes, rbAcctNo)
        Me.rbDescYes = RB("Yes") : Me.rbDescNo = RB("No")
        AddSetting(TableLayoutPanel3, "Match memo:", rbDescYes, rbDescNo)
        Me.rbPayeeYes = RB("Yes") : Me.rbPayeeNo = RB("No")
        AddSetting(TableLayoutPanel3, "Match payee:", rbPayeeYes, rbPayeeNo)
        Me.MatchDays = New NumericUpDown With {.Minimum = -1, .Maximum = 365, .Width = 60}
        AddSetting(TableLayoutPanel3, "Match within days (-1 any date):", MatchDays)
        Me.nudQBDays = New NumericUpDown With {.Minimum = 0, .Maximum = 365, .Width = 60, .Value = 30}
        AddSetting(TableLayoutPanel3, "QuickBooks days around the file:", nudQBDays)
        Me.rbUpdateMatchedYes = RB("Yes") : Me.rbNoSetMatch = RB("No")
        AddSetting(TableLayoutPanel3, "Update matched transactions:", rbUpdateMatchedYes, rbNoSetMatch)
        Me.rbSetClearYes = RB("Yes") : Me.RadioButton4 = RB("No") : Me.RadioButton4.Checked = True
        AddSetting(TableLayoutPanel3, "Set clearing status of matched:", rbSetClearYes, RadioButton4)
        Dim statuses As New DataTable
        statuses.Columns.Add("Value", GetType(Integer))
        statuses.Columns.Add("Text", GetType(String))
        statuses.Rows.Add(0, "Update Transaction")
        statuses.Rows.Add(1, "Pending")
        statuses.Rows.Add(2, "Cleared")
        Me.Cleared_CB = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150, .DisplayMember = "Text", .ValueMember = "Value", .DataSource = statuses}
        AddSetting(TableLayoutPanel3, "Clearing status:", Cleared_CB)

        ' Defaults
        Me.payeecbox = New CheckBox With {.Text = "Payee", .AutoSize = True}
        Me.ucbPayee = New Infragistics.Win.UltraWinGrid.UltraCombo With {.Width = 250}
        AddSetting(TableLayoutPanel4, "Default payee:", payeecbox, ucbPayee)
        Me.cbExpAccount = New CheckBox With {.Text = "Account", .AutoSize = True}
        Me.ucbExpAccount = New Infragistics.Win.UltraWinGrid.UltraCombo With {.Width = 250}
        AddSetting(TableLayoutPanel4, "Default expense account:", cbExpAccount, ucbExpAccount)
        Me.cbIncAccount = New CheckBox With {.Text = "Account", .AutoSize = True}
        Me.ucbIncAccount = New Infragistics.Win.UltraWinGrid.UltraCombo With {.Width = 250}
        AddSetting(TableLayoutPanel4, "Default income account:", cbIncAccount, ucbIncAccount)
        Me.classchbox = New CheckBox With {.Text = "Class", .AutoSize = True}
        Me.ucbClass = New Infragistics.Win.UltraWinGrid.UltraCombo With {.Width = 250}
        AddSetting(TableLayoutPanel4, "Default class:", classchbox, ucbClass)
        Me.tbRefNo = New TextBox With {.Width = 150}
        AddSetting(TableLayoutPanel4, "Default reference number:", tbRefNo)
        Me.rbYesAuto = RB("Yes") : Me.rbNoAuto = RB("No")
        AddSetting(TableLayoutPanel4, "Auto-apply payments:", rbYesAuto, rbNoAuto)

        ' Display
        Me.rbClassYes = RB("Yes") : Me.ClassNoRB = RB("No") : Me.ClassNoRB.Checked = True
        AddSetting(TableLayoutPanel5, "Show classes:", rbClassYes, ClassNoRB)
        Me.rbAcctNbrYes = RB("Yes") : Me.rbAcctNbrNo = RB("No") : Me.rbAcctNbrNo.Checked = True
        AddSetting(TableLayoutPanel5, "Show account numbers:", rbAcctNbrYes, rbAcctNbrNo)
        Me.rb_cust_yes = RB("Yes") : Me.rb_cust_no = RB("No")
        AddSetting(TableLayoutPanel5, "Show customers/jobs:", rb_cust_yes, rb_cust_no)
        Me.rbUsePayeeYes = RB("Yes") : Me.rbUsePayeeNo = RB("No")
        AddSetting(TableLayoutPanel5, "Use the file's payee:", rbUsePayeeYes, rbUsePayeeNo)
        Me.rbUseAccountYes = RB("Yes") : Me.rbUseAccountNo = RB("No")
        AddSetting(TableLayoutPanel5, "Use the file's account:", rbUseAccountYes, rbUseAccountNo)
        Me.rbCreatePayeeYes = RB("Vendor") : Me.rbCreateCustomerYes = RB("Customer") : Me.RadioButton2 = RB("No")
        AddSetting(TableLayoutPanel5, "Add new payees as:", rbCreatePayeeYes, rbCreateCustomerYes, RadioButton2)

        ' Company files
        Me.TB_DataMapLoc = New TextBox With {.Width = 350}
        Me.ImportBrowseBtn = New Button With {.Text = "Browse...", .AutoSize = True}
        AddSetting(TableLayoutPanel7, "Shared data folder:", TB_DataMapLoc, ImportBrowseBtn)
        Me.ugdCompanyFiles = New Infragistics.Win.UltraWinGrid.UltraGrid With {.Size = New Size(560, 200)}
        Me.TableLayoutPanel7.Controls.Add(New Label With {.Text = "Companies:", .AutoSize = True})
        Me.TableLayoutPanel7.Controls.Add(ugdCompanyFiles)

        ' Buttons
        Me.ubSave = New Infragistics.Win.Misc.UltraButton With {.Text = "Save", .Size = New Size(90, 28)}
        Me.ubClose = New Infragistics.Win.Misc.UltraButton With {.Text = "Close", .Size = New Size(90, 28)}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 38}
        buttons.Controls.AddRange(New Control() {ubClose, ubSave})

        AddHandler ubSave.Click, AddressOf ubSave_Click
        AddHandler ubClose.Click, AddressOf ubClose_Click
        AddHandler ImportBrowseBtn.Click, AddressOf ImportBrowseBtn_Click
        AddHandler payeecbox.CheckedChanged, AddressOf payeecbox_CheckedChanged
        AddHandler cbIncAccount.CheckedChanged, AddressOf accountchbox_CheckedChanged
        AddHandler cbExpAccount.CheckedChanged, AddressOf expaccountchbox_CheckedChanged
        AddHandler classchbox.CheckedChanged, AddressOf classchbox_CheckedChanged_1
        AddHandler ClassNoRB.CheckedChanged, AddressOf ClassNoRB_CheckedChanged
        AddHandler ucbPayee.FilterRow, AddressOf ucbPayee_FilterRow
        AddHandler ucbClass.FilterRow, AddressOf ucbClass_FilterRow
        AddHandler ucbIncAccount.FilterRow, AddressOf ucbAccount_FilterRow
        AddHandler ucbIncAccount.LostFocus, AddressOf ucbAccount_LostFocus
        AddHandler ucbClass.LostFocus, AddressOf ucbClass_LostFocus
        AddHandler ucbPayee.LostFocus, AddressOf ucbPayee_LostFocus

        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(640, 460)
        Me.Controls.Add(utcPreferences)
        Me.Controls.Add(buttons)
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmPreferences"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Preferences"
        Me.ResumeLayout(False)
    End Sub

End Class
