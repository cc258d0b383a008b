' Builds a preferences dialog: the constructor calls LoadComboBoxes and then SetData to fill the
' controls, and the save handler copies the control states into two stores. These are the shared
' ActImportUIProcess.CurrentSettings object and the per-user My.Settings. After saving, it writes
' the data map and the import settings file, then asks ActImportUIProcess to refresh its class,
' account number and customer displays. Both Save and Close hide the form rather than dispose it,
' so the same instance and its control state can be shown again.
Imports VelvoTix.CommonClasses
Imports BankAccount
Imports AcctingBaseClass
Imports VelvoTix.CommonClasses.Logger

Partial Public Class fmPreferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer-created controls for this part of the partial class; WithEvents lets handler
    ''' methods attach to their events through Handles clauses.
    ''' </summary>
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbMultiCurrencyYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbMultiCurrencyNo As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel12 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbDeDupYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbDeDupNo As System.Windows.Forms.RadioButton
    Friend WithEvents FlowLayoutPanel14 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbCreatePayeeYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreateCustomerYes As System.Windows.Forms.RadioButton
    Friend WithEvents FlowLayoutPanel13 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbUsePayeeYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbUsePayeeNo As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel11 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbUpdateMatchedYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoSetMatch As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Cleared_CB As System.Windows.Forms.ComboBox
    Friend WithEvents FlowLayoutPanel15 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbUseAccountYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseAccountNo As System.Windows.Forms.RadioButton
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel16 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbSetClearYes As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents tbRefNo As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl5 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ugdCompanyFiles As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cbxExpenseOrItems As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As Label
    Friend WithEvents FlowLayoutPanel17 As FlowLayoutPanel
    Friend WithEvents rbtnExactYes As RadioButton
    Friend WithEvents rbtnExactNo As RadioButton

    ''' <summary>
    ''' InitializeComponent must run first because it creates the controls; InitializeConfig touches
    ''' them, so reversing the order would hit Nothing references.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeConfig()

    End Sub

    ''' <summary>
    ''' Runs LoadComboBoxes and then SetData, between debug entries that log the method name found
    ''' by reflection; being Public, it can be called again to reload the controls.
    ''' </summary>
    Public Sub InitializeConfig()

        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

        LoadComboBoxes()
        SetData()
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' Hides without writing anything, so unsaved edits stay in the controls and nothing reaches
    ''' CurrentSettings or My.Settings.
    ''' </summary>
    Private Sub ubClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

        Me.Hide()

        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub



    ''' <summary>
    ''' Copies every control into settings, persists them, refreshes dependent displays and confirms
    ''' to the user; any exception stops the remaining steps and is reported instead.
    ''' </summary>
    Private Sub ubSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Try

            ' The first checked date-format radio button wins and its enum name is stored as text;
            ' if none is checked, QIFFormat keeps whatever value it had before.
            If DefaultDateRB.Checked = True Then
                ActImportUIProcess.CurrentSettings.QIFFormat = BankAcctCommon.QIFDateFormat.DEFAULT.ToString
            ElseIf USFormatRB.Checked = True Then
                ActImportUIProcess.CurrentSettings.QIFFormat = BankAcctCommon.QIFDateFormat.US.ToString
            ElseIf UKFormatRB.Checked = True Then
                ActImportUIProcess.CurrentSettings.QIFFormat = BankAcctCommon.QIFDateFormat.UK.ToString
            ElseIf SAFormatRB.Checked = True Then
                ActImportUIProcess.CurrentSettings.QIFFormat = BankAcctCommon.QIFDateFormat.SouthAfrica.ToString
            End If

            ' Exact, case-sensitive text comparison against the combo box text: "cleared" in lower
            ' case, an empty box or any unlisted text all fall through to ClearStatus.NULL.
            If Cleared_CB.Text.Equals("Pending") Then
                ActImportUIProcess.CurrentSettings.CleaingStatus = AcctSoftCommon.ClearStatus.Pending.ToString
            ElseIf Cleared_CB.Text.Equals("Cleared") Then
                ActImportUIProcess.CurrentSettings.CleaingStatus = AcctSoftCommon.ClearStatus.Cleared.ToString
            ElseIf Cleared_CB.Text.Equals("Update Transaction") Then
                ActImportUIProcess.CurrentSettings.CleaingStatus = AcctSoftCommon.ClearStatus.UpdateTransaction.ToString
            Else
                ActImportUIProcess.CurrentSettings.CleaingStatus = AcctSoftCommon.ClearStatus.NULL.ToString
            End If

            ActImportUIProcess.CurrentSettings.ShowClasses = rbClassYes.Checked
            ActImportUIProcess.CurrentSettings.UseVAT = VAT_YES_RB.Checked
            ActImportUIProcess.CurrentSettings.ShowCustomers = rb_cust_yes.Checked
            ActImportUIProcess.CurrentSettings.ShowAcctNbr = rbAcctNbrYes.Checked
            ' UpdateMatched holds text rather than a Boolean, so the checked state is stored as
            ' "True" or "False"; the later If block assigns the same strings again.
            ActImportUIProcess.CurrentSettings.UpdateMatched = rbUpdateMatchedYes.Checked.ToString
            ActImportUIProcess.CurrentSettings.ClearMatched = rbSetClearYes.Checked

            ' Each default value follows the same rule: if its checkbox is checked, the paired
            ' control's text is used; otherwise an empty string clears any default saved earlier.
            If payeecbox.Checked = True Then
                ActImportUIProcess.CurrentSettings.DefaultPayee = ucbPayee.Text
            Else
                ActImportUIProcess.CurrentSettings.DefaultPayee = ""
            End If

            If cbIncAccount.Checked = True Then
                ActImportUIProcess.CurrentSettings.DefaultIncAccount = ucbIncAccount.Text
            Else
                ActImportUIProcess.CurrentSettings.DefaultIncAccount = ""
            End If

            If cbExpAccount.Checked = True Then
                ActImportUIProcess.CurrentSettings.DefaultAccount = ucbExpAccount.Text
            Else
                ActImportUIProcess.CurrentSettings.DefaultAccount = ""
            End If

            If classchbox.Checked = True Then
                ActImportUIProcess.CurrentSettings.DefaultClass = ucbClass.Text
            Else
                ActImportUIProcess.CurrentSettings.DefaultClass = ""
            End If

            ' AutoApplyPayment ends up equal to rbYesAuto.Checked, stored as a real Boolean.
            If rbYesAuto.Checked = True Then
                ActImportUIProcess.CurrentSettings.AutoApplyPayment = True
            Else
                ActImportUIProcess.CurrentSettings.AutoApplyPayment = False
            End If


            If rbUpdateMatchedYes.Checked = True Then
                ActImportUIProcess.CurrentSettings.UpdateMatched = "True"
            Else
                ActImportUIProcess.CurrentSettings.UpdateMatched = "False"
            End If


            If rbSetClearYes.Checked = True Then
                ActImportUIProcess.CurrentSettings.ClearMatched = True
            Else
                ActImportUIProcess.CurrentSettings.ClearMatched = False
            End If

            ' Copied as typed, with no trimming or validation, so an empty box stores an empty
            ' reference number.
            ActImportUIProcess.CurrentSettings.DefaultRefNo = tbRefNo.Text


            ' These user-scoped values are written and saved to disk at once, before the remaining
            ' CurrentSettings assignments. If a later step throws, these preferences are already
            ' persisted while the settings file is not.
            My.Settings.MultiCurrency = rbMultiCurrencyYes.Checked
            My.Settings.DeDup = rbDeDupYes.Checked
            My.Settings.UsePayee = rbUsePayeeYes.Checked
            My.Settings.UseAccount = rbUseAccountYes.Checked
            My.Settings.CreatePayee = rbCreatePayeeYes.Checked
            My.Settings.CreateCustomer = rbCreateCustomerYes.Checked
            ' This path is read back a few lines below as the folder for SaveImportSettings, so
            ' whatever is typed here decides where the import settings file is written.
            My.Settings.SharedDataPath = TB_DataMapLoc.Text
            My.Settings.LineType = cbxExpenseOrItems.Text
            My.Settings.Save()
            ' The four match flags are assigned after My.Settings.Save, so they are held only in
            ' memory until SaveImportSettings writes the file.
            ActImportUIProcess.CurrentSettings.MatchAccount = rbAcctYes.Checked
            ActImportUIProcess.CurrentSettings.MatchMemo = rbDescYes.Checked
            ActImportUIProcess.CurrentSettings.MatchPayee = rbPayeeYes.Checked
            ActImportUIProcess.CurrentSettings.MatchRefNo = rbRefYes.Checked

            ' Like UpdateMatched, this flag is stored as the text "True" or "False".
            ActImportUIProcess.CurrentSettings.MatchRefNoExactly = rbtnExactYes.Checked.ToString

            ' The NumericUpDown values are Decimal and are stored as their text form.
            ActImportUIProcess.CurrentSettings.MatchRange = MatchDays.Value.ToString
            ActImportUIProcess.CurrentSettings.QBPrevDays = nudQBDays.Value.ToString
            ' The data map is saved before the settings file; a failure here skips the settings
            ' file, the refresh calls and the confirmation message.
            StartUp.GDataMapper.SaveDataMapFile()

            'save changes
            VelvoTix.CommonClasses.Configuration.SaveImportSettings(My.Settings.SharedDataPath, StartUp.GSettingsFile)
            ' These refresh calls run only after both saves have succeeded, so displays are
            ' updated only when the settings have been persisted.
            ActImportUIProcess.SetClassesDisplays()
            ActImportUIProcess.SetAccountNbrDisplays()
            ActImportUIProcess.SetCustomerJobs()
            MsgBox("Your settings have been saved.", MsgBoxStyle.Information, "Informational")

            ' The dialog is hidden only on success; on error it stays open with the user's choices
            ' intact so they can retry.
            Me.Hide()
        Catch ex As Exception
            ' Errors are logged and shown to the user. Assignments made before the
            ' failing step remain in effect in memory.
            log.Error("Error saving preferences. ", ex)
            ' The exception message is shown in the dialog, and the full exception goes to the
            ' error log.
            MsgBox("Your settings could not be saved: " & ex.Message, MsgBoxStyle.Critical, "Error")

        End Try
        ' Logged on both paths because the Catch block handles the exception without rethrowing
        ' it.
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub


End Class
