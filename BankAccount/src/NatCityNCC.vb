Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables

''' <summary>
''' National City account downloads: a comma-separated bank file whose first line names the
''' columns. Columns are found by heading: "Date"; "Amount", or "Debit" (money out, made
''' negative) and "Credit"; a "Check"/"Ref" number; "Description"/"Payee"; "Memo".
''' </summary>
Public Class NatCityNCC

    ''' <summary>
    ''' Appends to the caller's table, which may already hold rows; those rows also count in the
    ''' empty check and the date range at the end. startDate and endDate become the earliest and
    ''' latest TranDate over the whole table.
    ''' </summary>
    Public Shared Sub _ParseNatCityNCCFile(ByVal fileName As String, ByVal acctName As String, ByRef table As BankTransactionsDataTable, ByRef startDate As Date, ByRef endDate As Date)
        Dim lines As List(Of Object()) = ExcelFile.ReadRows(fileName)
        If lines.Count = 0 Then Throw New BankAcctCommon.EmptyFileException
        ' Headings are trimmed and lower-cased so that FindColumn matches them regardless of case,
        ' e.g. " Transaction Date" becomes "transaction date" and matches "date".
        Dim heads As List(Of String) = lines(0).Select(Function(h) h.ToString.Trim.ToLower).ToList
        Dim dateCol As Integer = FindColumn(heads, "date")
        Dim amountCol As Integer = FindColumn(heads, "amount")
        Dim debitCol As Integer = FindColumn(heads, "debit", "withdrawal")
        Dim creditCol As Integer = FindColumn(heads, "credit", "deposit")
        Dim refCol As Integer = FindColumn(heads, "check", "ref")
        Dim payeeCol As Integer = FindColumn(heads, "description", "payee")
        Dim memoCol As Integer = FindColumn(heads, "memo")
        ' A missing money column only throws when Amount, Debit and Credit are all absent; any one
        ' of them is enough to go on.
        If dateCol < 0 OrElse (amountCol < 0 AndAlso debitCol < 0 AndAlso creditCol < 0) Then Throw New FormatException("No Date or Amount column in " & fileName)

        For i As Integer = 1 To lines.Count - 1
            Dim line As Object() = lines(i)
            ' Blank or trailing lines without a date cell are skipped rather than parsed.
            If Cell(line, dateCol) = "" Then Continue For
            Dim amount As Decimal = 0
            ' A single Amount column, if found, takes precedence and keeps its own sign.
            If amountCol >= 0 Then
                amount = BankAcctCommon.ParseAmount(Cell(line, amountCol))
            Else
                ' Math.Abs makes the sign in the file irrelevant, so Debit "12.50" and "-12.50"
                ' both give -12.50, and Debit 5 with Credit 20 gives 15. A missing column has
                ' index -1, and Cell returns "" for it, so that side is skipped.
                If Cell(line, debitCol) <> "" Then amount -= Math.Abs(BankAcctCommon.ParseAmount(Cell(line, debitCol)))
                If Cell(line, creditCol) <> "" Then amount += Math.Abs(BankAcctCommon.ParseAmount(Cell(line, creditCol)))
            End If
            Dim row As BankTransactionsRow = table.NewBankTransactionsRow
            row("TranDate") = BankAcctCommon.ParseDate(Cell(line, dateCol), BankAcctCommon.QIFDateFormat.DEFAULT)
            row("Amount") = amount
            row("TranType") = BankAcctCommon.TranTypeFor(amount, CommonStructs.ImportType.Bank)
            ' A missing ref, payee or memo column is stored as "".
            row("RefNo") = Cell(line, refCol)
            row("Payee") = Cell(line, payeeCol)
            row("Name") = row.Payee
            row("Memo") = Cell(line, memoCol)
            row("BankAcct") = acctName
            table.AddBankTransactionsRow(row)
        Next
        If table.Rows.Count = 0 Then Throw New BankAcctCommon.EmptyFileException
        startDate = table.Min(Function(r) r.TranDate)
        endDate = table.Max(Function(r) r.TranDate)
    End Sub

    ''' <summary>
    ''' Headings are searched in order and the first one containing any of the names as a substring
    ''' wins. The result is -1 when none matches.
    ''' </summary>
    Private Shared Function FindColumn(ByVal heads As List(Of String), ByVal ParamArray names() As String) As Integer
        Return heads.FindIndex(Function(h) names.Any(Function(n) h.Contains(n)))
    End Function

    ''' <summary>
    ''' A negative index, an index past the end of a short line, or a Nothing cell all read as "",
    ''' so callers need no bounds checks.
    ''' </summary>
    Private Shared Function Cell(ByVal line As Object(), ByVal index As Integer) As String
        If index < 0 OrElse index >= line.Length OrElse line(index) Is Nothing Then Return ""
        Return line(index).ToString.Trim
    End Function

End Class
