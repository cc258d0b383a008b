Imports System.IO
Imports BankAccount
Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables
Imports Xunit

Public Class BankAccountTests
    Implements IDisposable

    ''' <summary>
    ''' Sample statements are read from a samples folder beside the test assembly, so they must be
    ''' copied to the output folder; no test writes there.
    ''' </summary>
    Private Shared ReadOnly Samples As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "samples")
    ''' <summary>
    ''' Each instance gets its own temp folder with a GUID in its name, and xUnit builds a new
    ''' instance per test, so one test never sees files written by another.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "bat" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removes the folder and everything WriteFile put in it once the test ends.
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Writes the text into the per-test folder and returns the full path, so a test can give the
    ''' readers a file it built inline; the name may include a subfolder that already exists.
    ''' </summary>
    Private Function WriteFile(name As String, text As String) As String
        Dim f As String = Path.Combine(dir, name)
        File.WriteAllText(f, text)
        Return f
    End Function

    ''' <summary>
    ''' Puts the compared columns in one fixed order (date, amount, type, reference, payee, account,
    ''' memo, bank account), so a whole row is checked with one Assert.Equal against an array; tests
    ''' check a prefix with Take or a slice with Skip.
    ''' </summary>
    Private Shared Function Fields(r As BankTransactionsRow) As Object()
        Return {r.TranDate, r.Amount, r.TranType, r.RefNo, r.Payee, r.Account, r.Memo, r.BankAcct}
    End Function

    ' The importer's path: New, its settings, then ReadData with type Bank and the stored format "0".
    <Fact>
    Public Sub ReadData_BankQif()
        Dim b As New BankAccountTransactions
        b.UseAccount = True
        b.UsePayee = True
        ' The first argument ends up in each row's BankAcct column; the last argument turns
        ' dropping of repeated transactions off.
        b.ReadData("Checking", Path.Combine(Samples, "Checking.qif"), CommonStructs.ImportType.Bank, "0", "", False)
        Dim t As BankTransactionsDataTable = b.GetBankTran_TB
        Assert.Equal(2, t.Count)
        Assert.Equal(New Object() {#1/15/2024#, -45D, "Check", "1001", "City Water", "Utilities", "January bill", "Checking"}, Fields(t(0)))
        ' Only date, amount and type of the second row are checked; its positive amount reads as a
        ' Deposit.
        Assert.Equal(New Object() {#1/16/2024#, 1200D, "Deposit"}, Fields(t(1)).Take(3))
        ' GetEndDate is the latest date among the rows read.
        Assert.Equal(#1/16/2024#, b.GetEndDate)
    End Sub

    <Fact>
    Public Sub ReadData_WithoutUsePayeeAndAccount_KeepsPayeeInNameOnly()
        ' With both settings off, the payee text is kept only in Name, and Payee and Account are
        ' empty strings rather than null.
        Dim b As New BankAccountTransactions With {.UsePayee = False, .UseAccount = False}
        b.ReadData("Checking", Path.Combine(Samples, "Checking.qif"), CommonStructs.ImportType.Bank, "0", "", False)
        Dim r As BankTransactionsRow = b.GetBankTran_TB(0)
        Assert.Equal(New String() {"City Water", "", ""}, {r.Name, r.Payee, r.Account})
    End Sub

    ' The driver's path: the constructor reads the file at once.
    <Fact>
    Public Sub New_CreditCardOfx()
        ' The constructor takes the date format as the enum value, while ReadData takes it as a
        ' string.
        Dim b As New BankAccountTransactions("Visa", Path.Combine(Samples, "Card.ofx"), CommonStructs.ImportType.CreditCard, BankAcctCommon.QIFDateFormat.US, "", False)
        Assert.Equal(2, b.GetCount)
        ' A card charge comes back negative with type CC, an empty reference and the card name as
        ' BankAcct.
        Assert.Equal(New Object() {#1/5/2024#, -25.4D, "CC", "", "Grocer & Co", "", "Food", "Visa"}, Fields(b.GetList(0)))
        Assert.Equal("CC Credit", b.GetList(1).TranType)
        ' Start and end dates are the earliest and latest dates of the rows read.
        Assert.Equal({#1/5/2024#, #1/20/2024#}, {b.GetStartDate, b.GetEndDate})
    End Sub

    <Theory>
    <InlineData("UK", "02/03/2024")>
    <InlineData("SA", "2024/03/02")>
    <InlineData("MMDDYY", "03/02/24")>
    <InlineData("SouthAfrica", "02.03.2024")>
    Public Sub ReadData_DateFormats(format As String, text As String)
        Dim b As New BankAccountTransactions
        ' Builds the smallest QIF the reader takes: a type header, one D date line, one T amount
        ' line and the ^ record end. Each format reads day, month and year in its own order and
        ' separator, and all four texts must give the same day.
        b.ReadData("Checking", WriteFile("a.qif", "!Type:Bank" & vbLf & "D" & text & vbLf & "T-1.00" & vbLf & "^" & vbLf), CommonStructs.ImportType.Bank, format, "", False)
        Assert.Equal(#3/2/2024#, b.GetStartDate)
    End Sub

    <Fact>
    Public Sub ReadData_DeDupDropsRepeatedFitId()
        Dim tran As String = "<STMTTRN><TRNTYPE>DEBIT<DTPOSTED>20240105<TRNAMT>-5.00<FITID>X1<NAME>Shop</STMTTRN>"
        ' Two identical STMTTRN blocks share one FITID.
        Dim f As String = WriteFile("a.qfx", "<OFX><BANKTRANLIST>" & tran & tran & "</BANKTRANLIST></OFX>")
        Dim b As New BankAccountTransactions
        ' With the last argument True, the second transaction with the same FITID is dropped.
        b.ReadData("Checking", f, CommonStructs.ImportType.Bank, "0", "", True)
        Assert.Equal(1, b.GetCount)
        ' A second ReadData on the same object replaces the earlier rows: the count is 2, not the
        ' earlier 1 plus 2.
        b.ReadData("Checking", f, CommonStructs.ImportType.Bank, "0", "", False)
        Assert.Equal(2, b.GetCount)
    End Sub

    <Fact>
    Public Sub ReadData_EmptyFileThrows()
        ' A file with only a type header throws EmptyFileException rather than giving an empty
        ' table.
        Assert.Throws(Of BankAcctCommon.EmptyFileException)(Sub() Call New BankAccountTransactions().ReadData("Checking", WriteFile("e.qif", "!Type:Bank" & vbLf), CommonStructs.ImportType.Bank, "0", "", False))
    End Sub

    <Fact>
    Public Sub ReadData_UnreadableDateThrows()
        ' A day and month of 31 fit no order, so the date parse throws FormatException out of
        ' ReadData even though the file also has no type header.
        Assert.Throws(Of FormatException)(Sub() Call New BankAccountTransactions().ReadData("Checking", WriteFile("d.qif", "D31/31/2024" & vbLf & "T1" & vbLf & "^"), CommonStructs.ImportType.Bank, "0", "", False))
    End Sub

    <Fact>
    Public Sub NatCity_DebitIsNegative()
        ' The Debit column holds money out as a positive number; the parser makes it negative,
        ' types the row Check and takes the check number as reference, while Credit stays
        ' positive.
        Dim f As String = WriteFile("n.csv", "Date,Check Number,Description,Debit,Credit" & vbLf & "01/05/2024,17,ATM,20.00," & vbLf & "01/06/2024,,Deposit,,50.00" & vbLf)
        Dim t As New BankTransactionsDataTable
        Dim startDate, endDate As Date
        ' The parser is called directly: it appends to the given table and returns the first and
        ' last dates through the two ByRef arguments.
        NatCityNCC._ParseNatCityNCCFile(f, "Checking", t, startDate, endDate)
        Assert.Equal(New Object() {#1/5/2024#, -20D, "Check", "17", "ATM", "", "", "Checking"}, Fields(t(0)))
        Assert.Equal(50D, t(1).Amount)
        Assert.Equal({#1/5/2024#, #1/6/2024#}, {startDate, endDate})
    End Sub

    ' A new layout as the file-mapping library saves it.
    <Fact>
    Public Sub ReadBankData_MappedCsv()
        Dim b As New BankAccountTransactions
        ' The second path is a mapping file describing the CSV's columns; the quoted payee keeps
        ' its comma.
        b.ReadBankData("Checking", Path.Combine(Samples, "Statement.csv"), Path.Combine(Samples, "Statement.zsi"))
        Assert.Equal(New Object() {#1/15/2024#, -4.5D, "Check", "101", "Coffee Shop, Main St", "", "Latte", "Checking"}, Fields(b.GetBankTran_TB(0)))
        Assert.Equal(New Object() {1200D, "Deposit"}, Fields(b.GetBankTran_TB(1)).Skip(1).Take(2))
    End Sub

    ' The importer with a standard format from the picker: an old layout, bank types by sign.
    <Fact>
    Public Sub ReadBankData_OldLayout()
        Dim b As New BankAccountTransactions
        ' An old layout file from the program's formats folder maps the same CSV to the same rows
        ' as the mapping file.
        b.ReadBankData("Checking", Path.Combine(Samples, "Statement.csv"), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "formats", "_EVRETIX-Standard_Format_Y.evretix"))
        Assert.Equal(New Object() {#1/15/2024#, -4.5D, "Check", "101", "Coffee Shop, Main St", "", "Latte", "Checking"}, Fields(b.GetBankTran_TB(0)))
        Assert.Equal(New Object() {1200D, "Deposit"}, Fields(b.GetBankTran_TB(1)).Skip(1).Take(2))
    End Sub

    <Fact>
    Public Sub ReadBankData_UnknownMappingThrows()
        ' A mapping path that does not exist throws FileNotFoundException.
        Assert.Throws(Of FileNotFoundException)(Sub() Call New BankAccountTransactions().ReadBankData("Checking", Path.Combine(Samples, "Statement.csv"), Path.Combine(dir, "none.zsi")))
    End Sub

    ' The driver's FileFormat choice: an old layout from the program's formats folder.
    <Fact>
    Public Sub CCParseExcelFile_OldLayout()
        Dim t As New BankTransactionsDataTable
        Dim startDate, endDate As Date
        ' The spreadsheet form of the statement through the card parser: rows get type CC and the
        ' card name as bank account.
        ExcelFile._CCParseExcelFile(Path.Combine(Samples, "Statement.xlsx"), "Visa", t, startDate, endDate, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "formats", "_EVRETIX-Standard_Format_Y.evretix"))
        Assert.Equal(New Object() {#1/15/2024#, -4.5D, "CC", "101", "Coffee Shop", "", "Latte", "Visa"}, Fields(t(0)))
        Assert.Equal(#1/16/2024#, endDate)
    End Sub

    <Fact>
    Public Sub CCParseExcelFile_HeaderlessLayoutReadsFirstLine()
        Dim f As String = WriteFile("s.csv", "01/15/2024,-4.50" & vbLf)
        Dim t As New BankTransactionsDataTable
        ' Nothing is passed for both ByRef date arguments; the _N layout reads the file's only
        ' line as a transaction.
        ExcelFile._CCParseExcelFile(f, "Visa", t, Nothing, Nothing, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "formats", "_EVRETIX-Standard_Format_N.evretix"))
        Assert.Equal(1, t.Count)
    End Sub

    <Fact>
    Public Sub GetCSVExcelFormats_FiltersByName()
        Directory.CreateDirectory(Path.Combine(dir, "formats"))
        WriteFile(Path.Combine("formats", "Chase_Y.evretix"), "")
        WriteFile(Path.Combine("formats", "Wells_N.evretix"), "")
        ' A folder in the list that does not exist is skipped, not an error, so both files of the
        ' real folder are listed.
        Dim all As TranMappings.ExcelCSVMappingFilesDataTable = BankAcctCommon.GetCSVExcelFormats({dir, Path.Combine(dir, "missing")}, "")
        ' The name filter matches without regard to case.
        Dim one As TranMappings.ExcelCSVMappingFilesDataTable = BankAcctCommon.GetCSVExcelFormats({dir}, "wells")
        Assert.Equal(2, all.Count)
        ' The description is the file name with its underscore turned into a space and its
        ' extension dropped.
        Assert.Equal("Wells N", one.Rows(0)("Description"))
    End Sub

    ' The driver window: its format list, then a Bank run on a QIF file.
    <Fact>
    Public Sub Driver_ListsFormatsAndShowsBankRun()
        Using form As New BankAcctDriver
            ' Looks a control up by name anywhere in the window's control tree and takes the first
            ' hit.
            Dim find = Function(name As String) form.Controls.Find(name, True)(0)
            ' The format drop-down is filled from the program's formats folder before the window
            ' is shown.
            Assert.Equal(2, CType(CType(find("ucbFileFormats"), Infragistics.Win.UltraWinGrid.UltraCombo).DataSource, DataTable).Rows.Count)
            form.Show()
            find("FileNameTB").Text = Path.Combine(Samples, "Checking.qif")
            find("ComboBox1").Text = "Bank"
            find("ComboBox2").Text = "MM/DD/YYYY"
            ' Button1 runs the import with the file name, import type and date format set in the
            ' text box and the two combo boxes.
            CType(find("Button1"), Button).PerformClick()
            Assert.Equal(2, CType(CType(find("ImportDGV"), DataGridView).DataSource, DataTable).Rows.Count)
            ' Nbr shows the number of rows the run read.
            Assert.Equal("2", find("Nbr").Text)
            ' A NatCity run after it shows its own count.
            find("FileNameTB").Text = WriteFile("n.csv", "Date,Check Number,Description,Debit,Credit" & vbLf & "01/05/2024,17,ATM,20.00," & vbLf)
            find("ComboBox1").Text = "NatCity"
            CType(find("Button1"), Button).PerformClick()
            ' The second run's count replaces the first's instead of adding to it.
            Assert.Equal("1", find("Nbr").Text)
        End Using
    End Sub

End Class
