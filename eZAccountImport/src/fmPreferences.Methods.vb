' Loads stored preferences into a settings window and keeps its linked controls consistent while
' the user edits them. SetData copies values from CurrentSettings and My.Settings into radio
' buttons, check boxes, spinners, a grid and a folder path. LoadComboBoxes binds PayeeList,
' ClassList and AcctList to the Infragistics combos and arranges their columns, while ResetQBData
' rebinds the same lists without repeating that layout. Each check-box handler enables or clears
' its paired combo, and each FilterRow handler narrows a dropdown by a case-insensitive FullName
' substring. Each LostFocus handler rejects typed text unless it matches exactly one row of the
' same list the combo shows.
Imports System.ComponentModel
Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonFucntions
Imports BankAccount.BankAcctCommon

Partial Public Class fmPreferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SetData seeds SelectedPath from SharedDataPath, so the browse dialog opens at the saved
    ''' folder and ImportBrowseBtn_Click reads the choice back from here.
    ''' </summary>
    Friend WithEvents DataMapFolderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents rbPayeeYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbPayeeNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbAcctYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbAcctNo As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' SetData fills this from Decimal.Parse(MatchRange). A value outside the control's
    ''' Minimum..Maximum makes NumericUpDown throw, and SetData's catch only logs that error.
    ''' </summary>
    Friend WithEvents MatchDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbDescYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbDescNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbRefYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbRefNo As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' LoadComboBoxes gives this combo and ucbIncAccount the same DataView, so a sort or filter set
    ''' on that view changes both dropdowns.
    ''' </summary>
    Friend WithEvents ucbExpAccount As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cbExpAccount As System.Windows.Forms.CheckBox
    Friend WithEvents rbYesAuto As System.Windows.Forms.RadioButton
    Friend WithEvents ucbPayee As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbClass As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbIncAccount As Infragistics.Win.UltraWinGrid.UltraCombo
    ''' <summary>
    ''' Shows the shared data path from settings and takes the folder picked in
    ''' ImportBrowseBtn_Click. Nothing in this file writes it back to My.Settings.
    ''' </summary>
    Friend WithEvents TB_DataMapLoc As System.Windows.Forms.TextBox
    Friend WithEvents classchbox As System.Windows.Forms.CheckBox
    Friend WithEvents payeecbox As System.Windows.Forms.CheckBox
    Friend WithEvents cbIncAccount As System.Windows.Forms.CheckBox
    Friend WithEvents VAT_YES_RB As System.Windows.Forms.RadioButton
    Friend WithEvents VAT_No_RB As System.Windows.Forms.RadioButton
    Friend WithEvents DefaultDateRB As System.Windows.Forms.RadioButton
    Friend WithEvents USFormatRB As System.Windows.Forms.RadioButton
    Friend WithEvents UKFormatRB As System.Windows.Forms.RadioButton
    Friend WithEvents SAFormatRB As System.Windows.Forms.RadioButton
    Friend WithEvents rbAcctNbrYes As System.Windows.Forms.RadioButton
    Friend WithEvents rb_cust_yes As System.Windows.Forms.RadioButton
    Friend WithEvents rb_cust_no As System.Windows.Forms.RadioButton
    Friend WithEvents rbClassYes As System.Windows.Forms.RadioButton
    Friend WithEvents ClassNoRB As System.Windows.Forms.RadioButton

#Region " Methods and Functions "

    ''' <summary>
    ''' Copies every stored preference into the controls. All steps share one Try block, so the
    ''' first failure stops the rest and later controls keep their earlier values. Examples are a
    ''' null string reaching .Equals or a non-numeric MatchRange. The error is logged and not shown
    ''' to the user.
    ''' </summary>
    Public Sub SetData()
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try

            ' Both buttons of the pair are set explicitly, so exactly one is checked whichever way
            ' the flag goes.
            If CurrentSettings.UseVAT Then  'UseVAT
                Me.VAT_No_RB.Checked = False
                Me.VAT_YES_RB.Checked = True
            Else
                Me.VAT_No_RB.Checked = True
                Me.VAT_YES_RB.Checked = False
            End If

            If CurrentSettings.ShowCustomers Then
                Me.rb_cust_yes.Checked = True
                Me.rb_cust_no.Checked = False
            Else
                Me.rb_cust_yes.Checked = False
                Me.rb_cust_no.Checked = True
            End If


            ' Only the Yes button is written here. Setting a RadioButton's Checked to False does
            ' not check any other button by itself.
            If CurrentSettings.ShowClasses Then
                Me.rbClassYes.Checked = True
            Else
                Me.rbClassYes.Checked = False
            End If

            If CurrentSettings.ShowAcctNbr Then
                Me.rbAcctNbrYes.Checked = True
            Else
                Me.rbAcctNbrYes.Checked = False
            End If


            If CurrentSettings.AutoApplyPayment Then
                Me.rbYesAuto.Checked = True
            Else
                Me.rbYesAuto.Checked = False
            End If


            ' UpdateMatched is held as a string and compared case-sensitively with "True". For
            ' example, "true" or "False" both select rbNoSetMatch.
            If CurrentSettings.UpdateMatched.Equals("True") Then
                Me.rbUpdateMatchedYes.Checked = True
            Else
                Me.rbNoSetMatch.Checked = True
            End If

            ' Multi-currency comes from My.Settings rather than CurrentSettings, unlike the flags
            ' above it.
            If My.Settings.MultiCurrency Then
                Me.rbMultiCurrencyYes.Checked = True
                Me.rbMultiCurrencyNo.Checked = False
            Else
                Me.rbMultiCurrencyNo.Checked = True
                Me.rbMultiCurrencyYes.Checked = False
            End If

            ' Each default/check-box pair follows the same rule. A non-empty stored value checks
            ' the box, enables the combo and shows the text. An empty or null value unchecks the
            ' box, blanks the combo and disables it.
            If Not String.IsNullOrEmpty(CurrentSettings.DefaultPayee) Then
                Me.payeecbox.Checked = True
                Me.ucbPayee.Text = CurrentSettings.DefaultPayee
                Me.ucbPayee.Enabled = True
            Else
                Me.payeecbox.Checked = False
                Me.ucbPayee.Text = ""
                Me.ucbPayee.Enabled = False
            End If

            If Not String.IsNullOrEmpty(CurrentSettings.DefaultAccount) Then
                Me.cbExpAccount.Checked = True
                Me.ucbExpAccount.Text = CurrentSettings.DefaultAccount
                Me.ucbExpAccount.Enabled = True
            Else
                Me.cbExpAccount.Checked = False
                Me.ucbExpAccount.Text = ""
                Me.ucbExpAccount.Enabled = False
            End If

            If Not String.IsNullOrEmpty(CurrentSettings.DefaultIncAccount) Then
                Me.cbIncAccount.Checked = True
                Me.ucbIncAccount.Text = CurrentSettings.DefaultIncAccount
                Me.ucbIncAccount.Enabled = True
            Else
                Me.cbIncAccount.Checked = False
                Me.ucbIncAccount.Text = ""
                Me.ucbIncAccount.Enabled = False
            End If

            If Not String.IsNullOrEmpty(CurrentSettings.DefaultClass) Then
                Me.classchbox.Checked = True
                Me.ucbClass.Text = CurrentSettings.DefaultClass
                Me.ucbClass.Enabled = True
            Else
                Me.classchbox.Checked = False
                Me.ucbClass.Text = ""
                Me.ucbClass.Enabled = False
            End If


            ' tbRefNo takes DefaultRefNo as is, with no empty check.
            Me.tbRefNo.Text = CurrentSettings.DefaultRefNo

            ' The stored format is matched against enum member names, so QIFDateFormat.UK.ToString
            ' yields "UK". A value matching none of the four names leaves every date button
            ' unchanged.
            If CurrentSettings.QIFFormat.Equals(QIFDateFormat.DEFAULT.ToString) Then
                Me.DefaultDateRB.Checked = True
            ElseIf CurrentSettings.QIFFormat.Equals(QIFDateFormat.US.ToString) Then
                Me.USFormatRB.Checked = True
            ElseIf CurrentSettings.QIFFormat.Equals(QIFDateFormat.UK.ToString) Then
                Me.UKFormatRB.Checked = True
            ElseIf CurrentSettings.QIFFormat.Equals(QIFDateFormat.SouthAfrica.ToString) Then
                Me.SAFormatRB.Checked = True
            End If

            ' The grid is bound straight to the mapper's table, so edits in the grid go into that
            ' table.
            Me.ugdCompanyFiles.DataSource = GDataMapper.DataMapFile_TB

            ' Each Yes button takes the boolean directly. False only unchecks it and does not
            ' check the matching No button.
            Me.rbDeDupYes.Checked = My.Settings.DeDup
            Me.rbUsePayeeYes.Checked = My.Settings.UsePayee
            Me.rbUseAccountYes.Checked = My.Settings.UseAccount
            Me.rbCreatePayeeYes.Checked = My.Settings.CreatePayee
            Me.rbCreateCustomerYes.Checked = My.Settings.CreateCustomer
            ' LineType is placed in the combo's Text, not selected by value.
            Me.cbxExpenseOrItems.Text = My.Settings.LineType

            ' Decimal.Parse uses the current culture, so "5" becomes 5. An empty or non-numeric
            ' MatchRange throws and ends SetData here. QBPrevDays, unlike MatchRange, is skipped
            ' when empty.
            Me.MatchDays.Value = Decimal.Parse(CurrentSettings.MatchRange)
            If Not String.IsNullOrEmpty(CurrentSettings.QBPrevDays) Then Me.nudQBDays.Value = Decimal.Parse(CurrentSettings.QBPrevDays)

            ' The combo's bound values must line up with this mapping: "Pending" or "1" is 1,
            ' "Cleared" or "2" is 2, and any other status, including an empty one, is 0.
            If CurrentSettings.CleaingStatus.Equals("Pending") Or CurrentSettings.CleaingStatus.Equals("1") Then
                Me.Cleared_CB.SelectedValue = 1
            ElseIf CurrentSettings.CleaingStatus.Equals("Cleared") Or CurrentSettings.CleaingStatus.Equals("2") Then
                Me.Cleared_CB.SelectedValue = 2
            Else
                Me.Cleared_CB.SelectedValue = 0
            End If

            If CurrentSettings.MatchRefNo Then
                Me.rbRefYes.Checked = True
            Else
                Me.rbRefNo.Checked = True
            End If

            ' This uses the same case-sensitive "True" string test as UpdateMatched.
            If CurrentSettings.MatchRefNoExactly.Equals("True") Then
                Me.rbtnExactYes.Checked = True
            Else
                Me.rbtnExactYes.Checked = False
            End If

            If CurrentSettings.MatchPayee Then
                Me.rbPayeeYes.Checked = True
            Else
                Me.rbPayeeNo.Checked = True
            End If

            If CurrentSettings.MatchMemo Then
                Me.rbDescYes.Checked = True
            Else
                Me.rbDescNo.Checked = True
            End If

            If CurrentSettings.MatchAccount Then
                Me.rbAcctYes.Checked = True
            Else
                Me.rbAcctNo.Checked = True
            End If

            ' When ClearMatched is false, rbSetClearYes is only unchecked.
            If CurrentSettings.ClearMatched Then
                Me.rbSetClearYes.Checked = True
            Else
                Me.rbSetClearYes.Checked = False
            End If


            Me.rbDeDupYes.Checked = My.Settings.DeDup
            Me.rbUsePayeeYes.Checked = My.Settings.UsePayee
            Me.rbUseAccountYes.Checked = My.Settings.UseAccount
            Me.rbCreatePayeeYes.Checked = My.Settings.CreatePayee
            Me.rbCreateCustomerYes.Checked = My.Settings.CreateCustomer

            ' One setting feeds both the dialog and the text box, so they start out in agreement.
            Me.DataMapFolderDlg.SelectedPath = My.Settings.SharedDataPath
            Me.TB_DataMapLoc.Text = My.Settings.SharedDataPath

        Catch ex As Exception
            ' The exception is logged with its stack, and the form still opens with whatever was
            ' filled before the failure.
            Logger.log.Error("Error setting preference data.", ex)
        End Try
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Opens the "Preferences" help topic. Setting e.Cancel to True stops the form from entering
    ''' its default help mode with the question-mark cursor.
    ''' </summary>
    Private Sub fmImportPreferences_HelpButtonClicked(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.HelpButtonClicked
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

        ShowHelp("Preferences", "Window")

        e.Cancel = True
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub
    ''' <summary>
    ''' The text box changes only when the dialog returns OK. Cancel or close keeps the previous
    ''' path.
    ''' </summary>
    Private Sub ImportBrowseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

        Dim dr As DialogResult = Me.DataMapFolderDlg.ShowDialog()
        If dr = System.Windows.Forms.DialogResult.OK Then
            Me.TB_DataMapLoc.Text = Me.DataMapFolderDlg.SelectedPath
        End If

        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Unchecking clears the text before disabling, so a stale default is not left in a disabled
    ''' combo. Checking only enables the combo and leaves its text empty.
    ''' </summary>
    Private Sub payeecbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If payeecbox.Checked Then
            Me.ucbPayee.Enabled = True
        Else
            ucbPayee.Text = ""
            ucbPayee.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handler drives the income account pair, cbIncAccount and
    ''' ucbIncAccount.
    ''' </summary>
    Private Sub accountchbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cbIncAccount.Checked Then
            Me.ucbIncAccount.Enabled = True
        Else
            ucbIncAccount.Text = ""
            ucbIncAccount.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This handler drives the expense account pair, with the same clear-then-disable rule as the
    ''' payee box.
    ''' </summary>
    Private Sub expaccountchbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cbExpAccount.Checked Then
            Me.ucbExpAccount.Enabled = True
        Else
            ucbExpAccount.Text = ""
            ucbExpAccount.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This handler follows the same pattern for the class combo. ClassNoRB_CheckedChanged may also
    ''' uncheck classchbox.
    ''' </summary>
    Private Sub classchbox_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If classchbox.Checked Then
            Me.ucbClass.Enabled = True
        Else
            ucbClass.Text = ""
            ucbClass.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Binds the three lists and hides every column except the ones a user reads. The column keys
    ''' below must exist in PayeeList, ClassList and AcctList. Each combo gets a new DataView, so
    ''' its sort does not change the source table's default view.
    ''' </summary>
    Public Sub LoadComboBoxes()
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim ColIdx As Integer = 0
        Dim dv As New DataView(PayeeList)
        ' Rows sort by SortOrder first and then by FullName within each SortOrder group.
        dv.Sort = "SortOrder,FullName asc"
        Me.ucbPayee.DataSource = dv
        ' Value and display both use FullName, so the Text that SetData writes from DefaultPayee
        ' matches a row's value.
        Me.ucbPayee.ValueMember = "FullName"
        Me.ucbPayee.DisplayMember = "FullName"
        Me.ucbPayee.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        ' With headers hidden and the other columns hidden, the dropdown shows DisplayName and
        ' then DataType.
        ucbPayee.DisplayLayout.Bands(0).ColHeadersVisible = False
        ucbPayee.DisplayLayout.Bands(0).Columns("DisplayName").Width = 200
        ucbPayee.DisplayLayout.Bands(0).Columns("DisplayName").Header.VisiblePosition = 1
        ucbPayee.DisplayLayout.Bands(0).Columns("DataType").Width = 110
        ucbPayee.DisplayLayout.Bands(0).Columns("DataType").Header.VisiblePosition = 2
        ucbPayee.DisplayLayout.Bands(0).Columns("FullName").Hidden = True
        ucbPayee.DisplayLayout.Bands(0).Columns("SubLevel").Hidden = True
        ucbPayee.DisplayLayout.Bands(0).Columns("SortOrder").Hidden = True
        ucbPayee.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        ucbPayee.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None

        ' ClassList is not sorted here, so rows appear in the table's own order. Only ID,
        ' FullName, SubLevel and Name are hidden, and any other ClassList columns stay visible.
        Dim cdv As New DataView(ClassList)
        Me.ucbClass.DataSource = cdv
        Me.ucbClass.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        ucbClass.DisplayLayout.Bands(0).ColHeadersVisible = False
        ucbClass.DisplayMember = "Fullname"
        ucbClass.DisplayLayout.Bands(0).Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        ucbClass.DisplayLayout.Bands(0).Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        ucbClass.DisplayLayout.Bands(0).Columns("ID").Width = 200
        ucbClass.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ucbClass.DisplayLayout.Bands(0).Columns("FullName").Hidden = True
        ucbClass.DisplayLayout.Bands(0).Columns("SubLevel").Hidden = True
        ucbClass.DisplayLayout.Bands(0).Columns("Name").Hidden = True
        ' ResizeAllColumns stretches the remaining visible columns to fill the dropdown width.
        ucbClass.DisplayLayout.Bands(0).Layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

        ' Accounts are grouped by AcctType and then ordered by FullName. This one view is reused
        ' for the expense combo below.
        Dim adv As New DataView(AcctList)
        adv.Sort = "AcctType,FullName"
        Me.ucbIncAccount.DataSource = adv
        ucbIncAccount.DisplayLayout.Bands(0).ColHeadersVisible = False
        ucbIncAccount.DisplayLayout.Bands(0).Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        ucbIncAccount.DisplayLayout.Bands(0).Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        ucbIncAccount.DisplayMember = "Fullname"
        ucbIncAccount.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' ColIdx numbers the visible columns in order, giving DisplayName position 0 and AcctType
        ' position 1.
        ColIdx = 0
        ucbIncAccount.DisplayLayout.Bands(0).Columns("AccountNumber").Hidden = True
        ucbIncAccount.DisplayLayout.Bands(0).Columns("Name").Hidden = True
        ucbIncAccount.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ucbIncAccount.DisplayLayout.Bands(0).Columns("FullName").Hidden = True
        ucbIncAccount.DisplayLayout.Bands(0).Columns("SubLevel").Hidden = True
        ucbIncAccount.DisplayLayout.Bands(0).Columns("DisplayName").Header.VisiblePosition = ColIdx
        ucbIncAccount.DisplayLayout.Bands(0).Columns("DisplayName").Width = 250
        ColIdx = ColIdx + 1
        ucbIncAccount.DisplayLayout.Bands(0).Columns("AcctType").Width = 110
        ucbIncAccount.DisplayLayout.Bands(0).Columns("AcctType").Header.VisiblePosition = ColIdx
        ColIdx = ColIdx + 1

        ' The expense combo shares adv with the income combo and repeats its layout.
        Me.ucbExpAccount.DataSource = adv
        ucbExpAccount.DisplayLayout.Bands(0).ColHeadersVisible = False
        ucbExpAccount.DisplayLayout.Bands(0).Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        ucbExpAccount.DisplayLayout.Bands(0).Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        ucbExpAccount.DisplayMember = "Fullname"
        ucbExpAccount.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' ColIdx goes back to 0 so the expense combo uses the same column positions as the income
        ' combo.
        ColIdx = 0
        ucbExpAccount.DisplayLayout.Bands(0).Columns("AccountNumber").Hidden = True
        ucbExpAccount.DisplayLayout.Bands(0).Columns("Name").Hidden = True
        ucbExpAccount.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ucbExpAccount.DisplayLayout.Bands(0).Columns("FullName").Hidden = True
        ucbExpAccount.DisplayLayout.Bands(0).Columns("SubLevel").Hidden = True
        ucbExpAccount.DisplayLayout.Bands(0).Columns("DisplayName").Header.VisiblePosition = ColIdx
        ucbExpAccount.DisplayLayout.Bands(0).Columns("DisplayName").Width = 250
        ColIdx = ColIdx + 1
        ucbExpAccount.DisplayLayout.Bands(0).Columns("AcctType").Width = 110
        ucbExpAccount.DisplayLayout.Bands(0).Columns("AcctType").Header.VisiblePosition = ColIdx
        ColIdx = ColIdx + 1

        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Keeps a row when its FullName contains the typed text, ignoring case through ToUpper on both
    ''' sides. For example, typing "smi" keeps "John Smith". Empty text keeps every row, because any
    ''' string contains "".
    ''' </summary>
    Private Sub ucbPayee_FilterRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.FilterRowEventArgs)
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
        If e.Row.Cells("FullName").Value.ToString.ToUpper.Contains(Me.ucbPayee.Text.ToUpper) Then
            e.RowFilteredOut = False
        Else
            e.RowFilteredOut = True
        End If
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' This uses the same substring rule as the payee filter, applied to class FullName.
    ''' </summary>
    Private Sub ucbClass_FilterRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.FilterRowEventArgs)
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
        If e.Row.Cells("FullName").Value.ToString.ToUpper.Contains(Me.ucbClass.Text.ToUpper) Then
            e.RowFilteredOut = False
        Else
            e.RowFilteredOut = True
        End If
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' This filter tests against ucbIncAccount's text only, even when it serves the expense combo.
    ''' </summary>
    Private Sub ucbAccount_FilterRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.FilterRowEventArgs)
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
        If e.Row.Cells("FullName").Value.ToString.ToUpper.Contains(Me.ucbIncAccount.Text.ToUpper) Then
            e.RowFilteredOut = False
        Else
            e.RowFilteredOut = True
        End If
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' Accepts the typed account only when the filtered view holds exactly one row. Zero matches
    ''' and duplicate FullNames are both rejected. Empty text is always accepted, because the length
    ''' test fails.
    ''' </summary>
    Private Sub ucbAccount_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim dv = New DataView(AcctList)
        ' The text passes through FilterSafeString before it goes inside the quotes, and the
        ' pattern adds no wildcard of its own around it.
        dv.RowFilter = "FullName like '" + CommonFunctions.FilterSafeString(Me.ucbIncAccount.Text) + "'"

        If dv.Count <> 1 And Me.ucbIncAccount.Text.Length > 0 Then
            ' On rejection the user is told, the text is cleared and focus is returned to the
            ' combo, so it cannot be left holding an unknown name.
            MessageBox.Show("Account entered, '" & Me.ucbIncAccount.Text & "' does not exist.  Please select from the list.", "Invalid Data")

            Me.ucbIncAccount.Text = ""
            Me.ucbIncAccount.Focus()
        End If
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' This handler checks classes the same way as accounts, against ClassList. An exact single
    ''' match is required and empty text is allowed.
    ''' </summary>
    Private Sub ucbClass_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim dv = New DataView(ClassList)
        dv.RowFilter = "FullName like '" + CommonFunctions.FilterSafeString(Me.ucbClass.Text) + "'"
        If dv.Count <> 1 And Me.ucbClass.Text.Length > 0 Then
            MessageBox.Show("Class entered, '" & Me.ucbClass.Text & "' does not exist.  Please select from the list.", "Invalid Data")
            ucbClass.Text = ""
            ucbClass.Focus()
        End If
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' This handler checks payees the same way, against PayeeList.
    ''' </summary>
    Private Sub ucbPayee_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim dv = New DataView(PayeeList)
        dv.RowFilter = "FullName like '" + CommonFunctions.FilterSafeString(Me.ucbPayee.Text) + "'"
        If dv.Count <> 1 And Me.ucbPayee.Text.Length > 0 Then
            MessageBox.Show("Payee entered, '" & Me.ucbPayee.Text & "' does not exist.  Please select from the list.", "Invalid Data")
            ucbPayee.Text = ""
            ucbPayee.Focus()
        End If
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' Choosing No clears the class combo, disables it, and unchecks and disables its check box.
    ''' Choosing Yes re-enables only the check box. The combo stays disabled until classchbox is
    ''' checked again.
    ''' </summary>
    Private Sub ClassNoRB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
        If ClassNoRB.Checked Then
            Me.ucbClass.Enabled = False
            Me.ucbClass.Text = ""
            Me.classchbox.Enabled = False
            Me.classchbox.Checked = False
        Else
            Me.classchbox.Enabled = True
            Me.ucbClass.Text = ""
        End If
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub
    Private Sub tsmHelpHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub tsmHelpWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub tsmHelpHow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Rebinds the combos to fresh views of the current lists after those lists change. Unlike
    ''' LoadComboBoxes, it does not reapply column widths, hidden columns or auto-complete settings.
    ''' </summary>
    Public Sub ResetQBData()
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

        Dim ColIdx As Integer = 0
        Dim dv As New DataView(PayeeList)
        dv.Sort = "SortOrder,FullName asc"
        Me.ucbPayee.DataSource = dv
        Me.ucbPayee.ValueMember = "FullName"
        Me.ucbPayee.DisplayMember = "FullName"

        ' When classes are turned off, ucbClass keeps its earlier data source.
        If CurrentSettings.ShowClasses Then
            Dim cdv As New DataView(ClassList)
            Me.ucbClass.DataSource = cdv
        End If

        ' Both account combos again share one view, sorted by AcctType and then by FullName.
        Dim adv As New DataView(AcctList)
        adv.Sort = "AcctType,FullName"
        Me.ucbIncAccount.DataSource = adv
        Me.ucbExpAccount.DataSource = adv
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub
#End Region

End Class
