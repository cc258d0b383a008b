Imports System.IO
Imports Xunit
Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables
Imports VelvoTix.CommonClasses.CommonFucntions

Public Class CommonStructsTests
    ''' <summary>
    ''' Creates a new empty temp folder on each call so settings and table files never meet those of
    ''' other tests.
    ''' </summary>
    Private Shared Function NewDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "cc" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub ImportSettingsRoundTrip()
        Dim dir As String = NewDir()
        Dim t As New ImportSettingsDataTable
        Dim r As ImportSettingsRow = t.NewImportSettingsRow
        r.ConfigID = 3
        r.QIFFormat = "0"
        r.UseVAT = True
        t.AddImportSettingsRow(r)
        ' Settings are saved to a file in the given folder and read back from the same folder.
        Configuration.SaveImportSettings(dir, t)
        Dim back As ImportSettingsDataTable = Configuration.ReadImportSettings(dir)
        ' The file may hold rows for other configurations, so the row for ConfigID 3 is found by
        ' filter rather than by position.
        Dim v As New DataView(back) With {.RowFilter = "ConfigID = 3"}
        Dim b As ImportSettingsRow = DirectCast(v(0).Row, ImportSettingsRow)
        Assert.Equal("0", b.QIFFormat)
        Assert.True(b.UseVAT)
        ' A column never set comes back as an empty string, not DBNull.
        Assert.Equal("", b.DefaultPayee)
    End Sub

    <Fact>
    Public Sub ReadImportSettingsWithoutFileThrows()
        ' A folder with no settings file throws rather than giving an empty table.
        Assert.Throws(Of FileNotFoundException)(Sub() Configuration.ReadImportSettings(NewDir()))
    End Sub

    <Fact>
    Public Sub BrandingFallsBackToShippedFile()
        ' A folder without a branding file falls back to the file shipped with the program, whose
        ' service address points at the local machine.
        Dim cfg As Configuration.FIBrandingConfig = Configuration.ReadFIBrandingConfigFromFile(NewDir())
        Assert.StartsWith("http://localhost/", cfg.FI_CS_URL)
    End Sub

    <Fact>
    Public Sub PositionalBankRowFillsColumnsInOrder()
        Dim t As New BankTransactionsDataTable
        ' Positional arguments fill columns in declared order: the eleventh is Payee, the
        ' seventeenth TranClass and the last ClearStatus; ID is not passed and is numbered from 1.
        t.AddBankTransactionsRow(#1/2/2020#, "Check", -5D, "T1", "", "101", "", False, "Rent", "memo", "Bob", "T1", "QB", "", "", "", "cls", "", "", False, False, False, "Cleared")
        Dim r As BankTransactionsRow = t(0)
        Assert.Equal(1, CInt(r("ID")))
        Assert.Equal("Bob", r.Payee)
        Assert.Equal("cls", r("TranClass"))
        Assert.Equal("Cleared", r("ClearStatus"))
    End Sub

    <Fact>
    Public Sub TableFileRoundTripWithKey()
        Dim f As String = Path.Combine(NewDir(), "vendors.dat")
        Dim t As New VendorsDataTable
        t.AddVendorsRow("Acme", "Acme", "Acme", 0, "77", "", "", "", "", "", "", "", "", "", "")
        ' The table is written with a key so the file text does not show the plain names, and only
        ' the same key reads the fifth column back.
        CommonFunctions.WriteDataTableToFile(t, f, "secret")
        Assert.DoesNotContain("Acme", File.ReadAllText(f))
        Dim back As New VendorsDataTable
        CommonFunctions.ReadeDataTableFromFile(back, f, "secret")
        Assert.Equal("77", back(0)("AccountNumber"))
    End Sub

    <Fact>
    Public Sub TableFileWithWrongKeyThrows()
        Dim f As String = Path.Combine(NewDir(), "vendors.dat")
        Dim t As New VendorsDataTable
        t.AddVendorsRow("Acme", "Acme", "Acme", 0, "77", "", "", "", "", "", "", "", "", "", "")
        CommonFunctions.WriteDataTableToFile(t, f, "secret")
        ' The exception type for a wrong key is not fixed, so any exception passes.
        Assert.ThrowsAny(Of Exception)(Sub() CommonFunctions.ReadeDataTableFromFile(New VendorsDataTable, f, "other"))
    End Sub

    <Fact>
    Public Sub FilterSafeStringMatchesQuotesAndBracketsLiterally()
        Dim t As New AccountsDataTable
        t.AddAccountsRow("", "a", "O'Neil [Main] 5%", "Bank", "", 0)
        t.AddAccountsRow("", "b", "O'Neil M 5x", "Bank", "", 0)
        ' FilterSafeString escapes the quote and the LIKE pattern characters so the pattern
        ' matches only the literal text; the second row differs just where brackets or % would act
        ' as pattern syntax.
        Dim v As New DataView(t) With {.RowFilter = "FullName like '" & CommonFunctions.FilterSafeString("O'Neil [Main] 5%") & "'"}
        Assert.Equal(1, v.Count)
        Assert.Equal("a", v(0)("Name"))
    End Sub

    <Fact>
    Public Sub LoggerWritesLineUnderLogPath()
        Dim dir As String = NewDir()
        ' LogPath must be set before Setlogger, which writes to a file named after the logger plus
        ' .log in that folder.
        log4net.GlobalContext.Properties("LogPath") = dir
        Dim l As New Logger
        l.Setlogger("test-Log")
        Logger.log.Info("hello log")
        Assert.Contains("hello log", File.ReadAllText(Path.Combine(dir, "test-Log.log")))
    End Sub
End Class
