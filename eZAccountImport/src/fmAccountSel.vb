Imports System.Reflection
Imports VelvoTix.CommonClasses

''' <summary>
''' The account selection window: the QuickBooks account, the statement file and the way into the
''' import window.
''' </summary>
Partial Class fmAccountSel

    ''' <summary>
    ''' These three controls are created in the constructor after InitializeComponent. Because
    ''' btnBrowse is declared WithEvents, assigning it there is what connects btnBrowse_Click
    ''' through its Handles clause.
    ''' </summary>
    Friend WithEvents lblImportFile As System.Windows.Forms.Label
    Friend WithEvents ImportFileTxt As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
        ' The statement file row sits under the account row.
        lblImportFile = New System.Windows.Forms.Label With {.Text = "Import File :", .Location = New Point(10, 130), .Size = New Size(103, 23), .TextAlign = ContentAlignment.MiddleLeft}
        ' The text box is where the chosen path is kept. btnDataImport_Click reads it trimmed,
        ' Clear empties it, and the import window's SelectNewFile also empties it.
        ImportFileTxt = New System.Windows.Forms.TextBox With {.Name = "ImportFileTxt", .Location = New Point(119, 130), .Size = New Size(450, 23)}
        btnBrowse = New System.Windows.Forms.Button With {.Name = "btnBrowse", .Text = "Browse...", .Location = New Point(575, 129), .Size = New Size(90, 25)}
        Me.Controls.AddRange(New Control() {lblImportFile, ImportFileTxt, btnBrowse})
        ' The title is replaced only when an import configuration is loaded. Otherwise the title
        ' set up by InitializeComponent stays.
        If AppConfig.GAcctImpConfig IsNot Nothing Then Me.Text = AppConfig.GAcctImpConfig.ServiceName
    End Sub

    ''' <summary>
    ''' Binds the account list again after QuickBooks data was reloaded, keeping the chosen account.
    ''' </summary>
    Public Sub ResetQBData()
        ' The account name is saved first because DataSource is replaced on the next line. Writing
        ' it back afterwards restores the choice for an account name that the reloaded list still
        ' holds.
        Dim acct As String = ucbCCAccts.Text
        ucbCCAccts.DataSource = ActImportUIProcess.BankAcctList
        ucbCCAccts.DisplayMember = "FullName"
        ucbCCAccts.Text = acct
    End Sub

    ''' <summary>
    ''' Clears the file and the account for a new import.
    ''' </summary>
    Public Sub Clear()
        ImportFileTxt.Text = ""
        ucbCCAccts.Text = ""
        ' Emptying the layout matters because btnDataImport_Click asks for a layout only when none
        ' is set. Without this step, a layout from the last spreadsheet would be applied to the
        ' next one.
        StartUp.GCSVFileFormat = ""
    End Sub

    Private Shared Function IsSpreadsheet(ByVal file As String) As Boolean
        ' Only the extension is checked, lowercased, so "Statement.XLSX" counts as a spreadsheet.
        ' A .qfx file, or a file with no extension, returns False, so no layout is looked up for
        ' it.
        Dim ext As String = IO.Path.GetExtension(file).ToLower
        Return ext = ".csv" OrElse ext = ".xls" OrElse ext = ".xlsx"
    End Function

    ''' <summary>
    ''' Picks the layout of a CSV or Excel file: a file mapping, or else a format from the picker.
    ''' </summary>
    Private Sub SelectFileLayout(ByVal file As String)
        ' A mapping found for this file takes priority. The format picker opens only when no
        ' mapping is found and the DisplayExcel setting is on. If neither applies, the layout is
        ' left as returned.
        StartUp.GCSVFileFormat = ActImportUIProcess.GetCSVMappingFile(file)
        If String.IsNullOrEmpty(StartUp.GCSVFileFormat) AndAlso My.Settings.DisplayExcel Then
            Dim picker As New GettingStarted_XLS_CVS
            picker.GetFormat("")
            StartUp.GCSVFileFormat = picker.SelectedFormat
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Statement files (*.qif;*.qfx;*.qbo;*.ofx;*.csv;*.xls;*.xlsx)|*.qif;*.qfx;*.qbo;*.ofx;*.csv;*.xls;*.xlsx|All files (*.*)|*.*"
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ImportFileTxt.Text = dlg.FileName
                ' Each new pick resets the layout before a new one is looked up, so a layout never
                ' carries over from an earlier file. For a .qif or .ofx file it stays empty.
                StartUp.GCSVFileFormat = ""
                If IsSpreadsheet(dlg.FileName) Then SelectFileLayout(dlg.FileName)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Reads the file into the import window beside the account's QuickBooks transactions.
    ''' </summary>
    Private Sub btnDataImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDataImport.Click
        Logger.log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        Dim file As String = ImportFileTxt.Text.Trim
        ' The file is checked before the account, so when both are missing only the file warning
        ' is shown.
        If file.Length = 0 OrElse Not IO.File.Exists(file) Then
            MessageBox.Show("Please select the file to import.", "Missing Required Element", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If String.IsNullOrEmpty(ucbCCAccts.Text) Then
            MessageBox.Show("Please select the QuickBooks account.", "Missing Required Element", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' This covers a path typed into the box instead of chosen through Browse, where no layout
        ' lookup has happened yet.
        If IsSpreadsheet(file) AndAlso String.IsNullOrEmpty(StartUp.GCSVFileFormat) Then SelectFileLayout(file)
        ' When no layout was found, later code receives an empty string rather than Nothing.
        If StartUp.GCSVFileFormat Is Nothing Then StartUp.GCSVFileFormat = ""
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The account window is hidden only after the import window is built and shown. If the
            ' constructor throws EmptyFileException, this window stays visible so another file can
            ' be picked. The Finally block restores the cursor on every path.
            Dim importWindow As New fmAcctImport(file, ucbCCAccts.Text, False)
            importWindow.Show()
            Me.Hide()
            If My.Settings.DisplayImport Then
                webGSImport.SetURL()
                webGSImport.Show()
            End If
        Catch ex As BankAccount.BankAcctCommon.EmptyFileException
            MessageBox.Show("The file " & file & " holds no transactions to import.", "Empty File", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        Logger.log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub ImportPayees(ByVal customers As Boolean)
        Using dlg As New OpenFileDialog
            dlg.Filter = "CSV files (*.csv)|*.csv|Excel files (*.xls;*.xlsx)|*.xls;*.xlsx"
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            ' True reads the file with the Entity mapping type and imports customers. False uses
            ' the Vendor type and imports vendors. If no mapping comes back, nothing is imported.
            Dim mapping As String = ActImportUIProcess.GetCSVMappingFile(dlg.FileName, If(customers, AcctingBaseClass.AcctSoftCommon.AccountingDataTypes.Entity, AcctingBaseClass.AcctSoftCommon.AccountingDataTypes.Vendor))
            If String.IsNullOrEmpty(mapping) Then Return
            If customers Then
                ActImportUIProcess.ImportCustomers(dlg.FileName, mapping, New ArrayList)
            Else
                ActImportUIProcess.ImportVendors(dlg.FileName, mapping)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The payee button and the vendor button both import vendors.
    ''' </summary>
    Private Sub btnPayeeSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPayeeSetup.Click, btnVendorSetup.Click
        ImportPayees(False)
    End Sub

    Private Sub btnCustomerSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCustomerSetup.Click
        ImportPayees(True)
    End Sub

    Private Sub btnRefreshAcct_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefreshAcct.Click
        ' The cached account list is dropped before ResetQBData rebinds, and the chosen account
        ' name is kept if it still exists.
        ActImportUIProcess.BankAcctList = Nothing
        ResetQBData()
    End Sub

    Private Sub btnRefreshList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefreshID.Click, btnRefreshCls.Click, btnRefreshCust.Click, btnRefreshVend.Click, btnRefreshProdList.Click
        ' Each refresh button drops only its own cached lists. btnRefreshID falls through to the
        ' Else branch together with btnRefreshVend. The customer and vendor branches both also
        ' drop PayeeList and dvPayees.
        If sender Is btnRefreshCls Then
            ActImportUIProcess.ClassList = Nothing
        ElseIf sender Is btnRefreshCust Then
            ActImportUIProcess.CustomerList = Nothing
            ActImportUIProcess.PayeeList = Nothing
            ActImportUIProcess.dvPayees = Nothing
        ElseIf sender Is btnRefreshProdList Then
            ActImportUIProcess.AcctList = Nothing
        Else
            ActImportUIProcess.VendorList = Nothing
            ActImportUIProcess.PayeeList = Nothing
            ActImportUIProcess.dvPayees = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Closes QuickBooks, lets the user pick another company and loads its data.
    ''' </summary>
    Private Sub SwitchCompany()
        ' The accounting software is closed before the company dialog opens. After the dialog, an
        ' ID of -1 ends the program. Otherwise the settings for the chosen configuration are
        ' loaded, the form is cleared, and only then is the QuickBooks data reloaded.
        ActImportUIProcess.CloseAcctSoftware()
        Dim ccs As New fmcompanyselect(StartUp.GDataMapper.DataMapFile_TB)
        ccs.ShowDialog()
        If StartUp.GConfigFileID = -1 Then
            ActImportUIProcess.CloseApplication()
        Else
            ActImportUIProcess.InitializeSettings(StartUp.GConfigFileID)
            Clear()
            ActImportUIProcess.ReloadQBData()
        End If
    End Sub

    Private Sub tlbrMain_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tlbrMain.ToolClick
        ' Keys are compared as exact strings, and a key not listed here does nothing. HelpAbout
        ' and ToolAbout lead to the same site.
        Select Case e.Tool.Key
            Case "HelpAbout", "ToolAbout"
                ActImportUIProcess.GotoFISite()
            Case "HelpContents"
                ActImportUIProcess.ShowHelp("AcctSel", "Home")
            Case "StartupMsgs"
                Dim msgs As New MessageClass.Messages(StartUp.GRegConfig.BusinessID, StartUp._SoftwareKey.GetSoftwareKey)
                msgs.ShowMessages()
            Case "SoftwareKey"
                fmSoftwareKey.ShowDialog()
                ' The key window ends by hiding, which under Mono leaves this window disabled.
                Me.Enabled = True
                ' ExitApp is read after the key dialog closes, so a choice to quit made there ends
                ' the program from here.
                If StartUp.ExitApp Then ActImportUIProcess.CloseApplication()
            Case "ToolFileMaps"
                Using dlg As New OpenFileDialog
                    dlg.Filter = "CSV files (*.csv)|*.csv|Excel files (*.xls;*.xlsx)|*.xls;*.xlsx"
                    ' The mapping lookup runs only for its effect on the chosen file. Its return
                    ' value is not stored, so GCSVFileFormat is unchanged.
                    If dlg.ShowDialog(Me) = DialogResult.OK Then ActImportUIProcess.GetCSVMappingFile(dlg.FileName)
                End Using
            Case "ToolDateFormat"
                fmPreferences.Show()
            Case "ToggleLog"
                fmauditlog.Show()
            Case "ToolsSwitch"
                SwitchCompany()
            Case "ViewGettingStarted"
                webGSAcctSel.SetURL()
                webGSAcctSel.Show()
        End Select
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        ActImportUIProcess.CloseApplication()
    End Sub

    ''' <summary>
    ''' Only a close started by the user calls CloseApplication here. Other close reasons, such as
    ''' Application.Exit from the import window's Exit item, pass without calling it again.
    ''' </summary>
    Private Sub fmAccountSel_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' The program has no main form, so closing this window ends it.
        If e.CloseReason = CloseReason.UserClosing Then ActImportUIProcess.CloseApplication()
    End Sub

End Class
