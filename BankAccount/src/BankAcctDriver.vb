' Windows form that imports a bank or credit card transaction file and shows its rows in a grid.
' The constructor loads the available mapping formats from the application's formats folder into
' ucbFileFormats. Button2 opens a file dialog, and the chosen path lands in FileNameTB. Button1
' reads ComboBox1 and ComboBox2 to pick a parser and a QIF date format, parses the file named in
' FileNameTB, and fills the count label, the date labels and the grid. AddBankTranRow_New writes
' one transaction into a new grid row, placing each field in a cell by its position.
Imports VelvoTix.CommonClasses
Imports log4net

Public Class BankAcctDriver

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        FileNameTB.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub StartDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartDate.Click

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim logger As New Logger
        ' Sets up this import's own logger, separate from the one the constructor sets up.
        logger.Setlogger("ccImport-Log")
        Dim EVRETIX_I_W_FileType As VelvoTix.CommonClasses.CommonStructs.ImportType
        ' If ComboBox1 holds any other text, the file type keeps the enum's default value. Only
        ' the final Else branch below uses it.
        If (ComboBox1.Text.Equals("Credit Card")) Then
            EVRETIX_I_W_FileType = CommonStructs.ImportType.CreditCard
        ElseIf (ComboBox1.Text.Equals("Bank")) Then
            EVRETIX_I_W_FileType = CommonStructs.ImportType.Bank
        End If
        Dim myBankTranSTr As BankAccountTransactions
        Dim myBA As CommonTables.BankTransactionsDataTable

        Dim EVRETIX_I_W_QIFDateFormat As BankAcctCommon.QIFDateFormat
        ' Any text other than these four cases leaves the date format at the enum's default value.
        Select Case ComboBox2.Text
            Case "MM/DD/YYYY"
                EVRETIX_I_W_QIFDateFormat = BankAcctCommon.QIFDateFormat.US
            Case "DD/MM/YYYY"
                EVRETIX_I_W_QIFDateFormat = BankAcctCommon.QIFDateFormat.UK
            Case "YYYY/MM/DD"
                EVRETIX_I_W_QIFDateFormat = BankAcctCommon.QIFDateFormat.SA
            Case "LOCAL"
                EVRETIX_I_W_QIFDateFormat = BankAcctCommon.QIFDateFormat.LOCAL
        End Select
        Dim AcctTranTB As New VelvoTix.CommonClasses.CommonTables.BankTransactionsDataTable
        Dim iStartDate As Date
        Dim iEndDate As Date
        ' The NatCity, FileFormat and generic branches below update the count and date labels.
        If ComboBox1.Text.Equals("NatCity") Then
            ' AcctTranTB is a table object that the parser fills. Its row count then becomes the
            ' count shown, and the table itself is bound to the grid.
            NatCityNCC._ParseNatCityNCCFile(FileNameTB.Text, "Checking", AcctTranTB, iStartDate, iEndDate)
            Nbr.Text = AcctTranTB.Rows.Count.ToString
            EndDate.Text = iEndDate.ToString
            StartDate.Text = iStartDate.ToString
            ImportDGV.DataSource = AcctTranTB

        ElseIf ComboBox1.Text.Equals("BofA-RDC") Then


        ElseIf ComboBox1.Text.Equals("FileFormat") Then

            ' ucbFileFormats.Value is the mapping file path, because the constructor sets
            ' ValueMember to "FileName".
            ExcelFile._CCParseExcelFile(FileNameTB.Text, "Checking", AcctTranTB, iStartDate, iEndDate, Me.ucbFileFormats.Value)
            Nbr.Text = AcctTranTB.Rows.Count.ToString
            EndDate.Text = iEndDate.ToString
            StartDate.Text = iStartDate.ToString
            ImportDGV.DataSource = AcctTranTB
        Else
            ' Handles every other ComboBox1 choice, including "Credit Card" and "Bank". The count,
            ' the dates and the grid's table are read back from this object rather than from
            ' AcctTranTB.
            myBankTranSTr = New BankAccountTransactions("Checking", Me.FileNameTB.Text, EVRETIX_I_W_FileType, EVRETIX_I_W_QIFDateFormat, "", False)
            Nbr.Text = myBankTranSTr.GetCount()
            EndDate.Text = myBankTranSTr.GetEndDate
            StartDate.Text = myBankTranSTr.GetStartDate
            myBA = myBankTranSTr.GetList()
            ImportDGV.DataSource = myBankTranSTr.GetBankTran_TB
        End If


    End Sub
    Public Sub AddBankTranRow_New(ByVal iBankTrans As Global.VelvoTix.CommonClasses.CommonStructs.BankTransaction)
        Dim row_idx As Integer
        ' Cells are filled by index in this order: 0 date, 1 amount, 2 check number, 3 type, 4
        ' payee, 5 account, 6 memo.
        row_idx = Me.ImportDGV.Rows.Add
        Dim row As DataGridViewRow = ImportDGV.Rows(row_idx)
        row.Cells(0).Value = iBankTrans.TRNDate
        row.Cells(1).Value = iBankTrans.TRNAmt
        ' A Nothing check number leaves cell 2 unset.
        If Not iBankTrans.TRNChkNbr Is Nothing Then
            ' The comparison runs before Trim, so only exactly "0" is blanked. For example, "0 "
            ' is not equal to "0", so it is trimmed and shown as "0".
            If iBankTrans.TRNChkNbr.CompareTo("0") <> 0 Then
                row.Cells(2).Value = iBankTrans.TRNChkNbr.Trim
            Else
                row.Cells(2).Value = ""
            End If
        End If
        If iBankTrans.TRNType <> "" Then
            row.Cells(3).Value = iBankTrans.TRNType
        End If
        If iBankTrans.Payee <> "" Then
            row.Cells(4).Value = iBankTrans.Payee
        End If
        If iBankTrans.TRNAcct <> "" Then
            row.Cells(5).Value = iBankTrans.TRNAcct.Trim
        End If
        ' The memo cell falls back to the transaction name, then to an empty string.
        If iBankTrans.TRNMemo <> "" Then
            row.Cells(6).Value = iBankTrans.TRNMemo.Trim
        Else
            If iBankTrans.TRNName <> "" Then
                row.Cells(6).Value = iBankTrans.TRNName
            Else
                row.Cells(6).Value = ""
            End If
        End If
 
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    Private Sub ImportDGV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ImportDGV.CellContentClick

    End Sub

    Private Sub EndDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndDate.Click

    End Sub

    Private Sub Nbr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nbr.Click

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub FileNameTB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileNameTB.TextChanged

    End Sub


    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim mylogger As New Logger
        mylogger.Setlogger("app Logger")

        Dim myMapping As TranMappings.ExcelCSVMappingFilesDataTable
        Try
            ' Builds the format list from the files in the formats folder.
            myMapping = BankAcctCommon.GetCSVExcelFormats(My.Application.Info.DirectoryPath + "\formats\")
        Catch ex As Exception
            ' If loading the formats throws, the list holds a single standard format entry, so the
            ' picker still has a value for the FileFormat import.
            myMapping = New TranMappings.ExcelCSVMappingFilesDataTable
            myMapping.AddExcelCSVMappingFilesRow((My.Application.Info.DirectoryPath + "\formats\_EVRETIX-Standard_Format_Y.evretix"), "EVRETIX-Standard Format")
        End Try
        Me.ucbFileFormats.DataSource = myMapping
        Me.ucbFileFormats.ValueMember = "FileName"

    End Sub
End Class
