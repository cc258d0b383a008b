Imports System.Globalization
Imports System.Text.RegularExpressions
Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables

''' <summary>
''' The transactions of one statement file: QIF and OFX/QFX/QBO through ReadData, CSV and Excel
''' through a layout with ReadBankData. Money out is negative, BankAcct holds the account name,
''' the file's payee is kept in Name and goes to Payee only with UsePayee, the file's category
''' or account goes to Account only with UseAccount.
''' </summary>
Public Class BankAccountTransactions
    Private ReadOnly _table As New BankTransactionsDataTable
    Private _fileType As CommonStructs.ImportType = CommonStructs.ImportType.Bank

    Public Property UsePayee As Boolean = True
    Public Property UseAccount As Boolean = True

    Public Sub New()
    End Sub

    ''' <summary>Reads the file at once: a CSV/Excel file through its layout, any other as QIF/OFX.</summary>
    Public Sub New(ByVal acctName As String, ByVal fileName As String, ByVal fileType As CommonStructs.ImportType, ByVal dateFormat As BankAcctCommon.QIFDateFormat, ByVal csvExcelFormat As String, ByVal deDup As Boolean)
        _fileType = fileType
        ReadData(acctName, fileName, fileType, CInt(dateFormat).ToString, csvExcelFormat, deDup)
    End Sub

    ''' <summary>
    ''' Reads a QIF or OFX/QFX/QBO file (by extension, or by content for others); a spreadsheet
    ''' with a layout goes to ReadBankData. <paramref name="qifFormat"/> is a QIFDateFormat name
    ''' or number ("" = DEFAULT); with deDup a repeated transaction (same FITID, or same date,
    ''' amount, number and payee) is read once.
    ''' </summary>
    Public Sub ReadData(ByVal acctName As String, ByVal fileName As String, ByVal fileType As CommonStructs.ImportType, ByVal qifFormat As String, ByVal mappingFile As String, ByVal deDup As Boolean)
        _fileType = fileType
        Dim ext As String = IO.Path.GetExtension(fileName).ToLower
        If New String() {".csv", ".xls", ".xlsx"}.Contains(ext) AndAlso Not String.IsNullOrEmpty(mappingFile) Then
            ReadBankData(acctName, fileName, mappingFile)
            Return
        End If
        Dim format As BankAcctCommon.QIFDateFormat = CType([Enum].Parse(GetType(BankAcctCommon.QIFDateFormat), If(String.IsNullOrEmpty(qifFormat), "0", qifFormat), True), BankAcctCommon.QIFDateFormat)
        Dim text As String = IO.File.ReadAllText(fileName)
        Dim seen As New HashSet(Of String)
        _table.Clear()
        If New String() {".ofx", ".qfx", ".qbo"}.Contains(ext) OrElse (ext <> ".qif" AndAlso text.IndexOf("<OFX", StringComparison.OrdinalIgnoreCase) >= 0) Then
            ParseOFX(text, acctName, deDup, seen)
        Else
            ParseQIF(text, format, acctName, deDup, seen)
        End If
        If _table.Count = 0 Then Throw New BankAcctCommon.EmptyFileException
    End Sub

    ''' <summary>
    ''' Reads a CSV/XLS/XLSX file through a layout made by the file-mapping library or converted
    ''' from an old one: DataItemName is the field, ColumnName the 0-based columns, the constant
    ''' row HasHeader "0" marks a file without a heading row. An old layout (.evretix, as the
    ''' format picker gives) is read as ExcelFile._CCParseExcelFile reads it.
    ''' </summary>
    Public Sub ReadBankData(ByVal acctName As String, ByVal fileName As String, ByVal mappingFile As String)
        Dim columns As New Dictionary(Of String, String) From {
            {"TxnDate", "TranDate"}, {"Amount", "Amount"}, {"RefNumber", "RefNo"}, {"TranType", "TranType"},
            {"PayeeEntityRef.FullName", "Payee"}, {"AccountRef.FullName", "Account"}, {"Memo", "Memo"},
            {"CustomerRef.FullName", "CustomerJob"}, {"ClassRef.FullName", "TranClass"},
            {"BankAccountRef.FullName", "BankAcct"}, {"Billable", "Billable"}, {"IsToBePrinted", "ToBePrinted"}}
        Dim fields As New List(Of KeyValuePair(Of String, String))
        Dim hasHeader As Boolean = True
        For Each m As TranMappings.ExcelCSVMappingRow In CSVFile.ReadFileFormat(mappingFile).Rows
            If m.DataItemName = "HasHeader" Then
                hasHeader = m.Value <> "0"
            ElseIf columns.ContainsKey(m.DataItemName) AndAlso m.ColumnName <> "" Then
                fields.Add(New KeyValuePair(Of String, String)(columns(m.DataItemName), m.ColumnName))
            End If
        Next
        _table.Clear()
        If IO.Path.GetExtension(mappingFile).ToLower = ".evretix" Then
            ExcelFile._CCParseExcelFile(fileName, acctName, _table, Nothing, Nothing, mappingFile, _fileType)
        Else
            ExcelFile.FillTable(fileName, acctName, _table, fields, hasHeader, _fileType)
        End If
        For Each row As BankTransactionsRow In _table
            If Not UsePayee Then row.Payee = ""
            If Not UseAccount Then row.Account = ""
        Next
    End Sub

    Public Function GetBankTran_TB() As BankTransactionsDataTable
        Return _table
    End Function

    Public Function GetList() As BankTransactionsDataTable
        Return _table
    End Function

    Public Function GetCount() As Integer
        Return _table.Count
    End Function

    Public Function GetStartDate() As Date
        Return If(_table.Count = 0, Date.MinValue, _table.Min(Function(r) r.TranDate))
    End Function

    Public Function GetEndDate() As Date
        Return If(_table.Count = 0, Date.MinValue, _table.Max(Function(r) r.TranDate))
    End Function

    ''' <summary>QIF: D date, T/U amount, N number, P payee, L category, M memo, ^ ends a record.</summary>
    Private Sub ParseQIF(ByVal text As String, ByVal format As BankAcctCommon.QIFDateFormat, ByVal acctName As String, ByVal deDup As Boolean, ByVal seen As HashSet(Of String))
        Dim inTransactions As Boolean = True
        Dim tranDate As Date? = Nothing
        Dim amount As Decimal = 0
        Dim refNo As String = "", payee As String = "", account As String = "", memo As String = ""
        For Each raw As String In text.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.None).Concat({"^"})
            Dim line As String = raw.Trim
            If line = "" Then Continue For
            Dim value As String = line.Substring(1).Trim
            If line.StartsWith("!Type:", StringComparison.OrdinalIgnoreCase) Then
                inTransactions = Not New String() {"cat", "class", "memorized"}.Contains(value.Substring(5).Trim.ToLower)
            ElseIf line.StartsWith("!Account", StringComparison.OrdinalIgnoreCase) Then
                inTransactions = False
            ElseIf inTransactions Then
                Select Case line(0)
                    Case "D"c : tranDate = BankAcctCommon.ParseDate(value, format)
                    Case "T"c, "U"c : amount = BankAcctCommon.ParseAmount(value)
                    Case "N"c : refNo = value
                    Case "P"c : payee = value
                    Case "L"c : account = value.Trim("["c, "]"c)
                    Case "M"c : memo = value
                    Case "^"c
                        If tranDate.HasValue Then AddRow(acctName, tranDate.Value, amount, refNo, payee, account, memo, Nothing, deDup, seen)
                        tranDate = Nothing : amount = 0 : refNo = "" : payee = "" : account = "" : memo = ""
                End Select
            End If
        Next
    End Sub

    ''' <summary>OFX/QFX/QBO, SGML or XML: one transaction per STMTTRN.</summary>
    Private Sub ParseOFX(ByVal text As String, ByVal acctName As String, ByVal deDup As Boolean, ByVal seen As HashSet(Of String))
        Dim blocks() As String = Regex.Split(text, "<STMTTRN>", RegexOptions.IgnoreCase)
        For i As Integer = 1 To blocks.Length - 1
            Dim block As String = Regex.Split(blocks(i), "</STMTTRN>|</BANKTRANLIST>", RegexOptions.IgnoreCase)(0)
            Dim posted As String = OfxTag(block, "DTPOSTED")
            Dim tranDate As Date = Date.ParseExact(If(posted.Length >= 8, posted.Substring(0, 8), posted), "yyyyMMdd", CultureInfo.InvariantCulture)
            Dim fitId As String = OfxTag(block, "FITID")
            AddRow(acctName, tranDate, BankAcctCommon.ParseAmount(OfxTag(block, "TRNAMT")), OfxTag(block, "CHECKNUM"), OfxTag(block, "NAME"), "", OfxTag(block, "MEMO"), If(fitId = "", Nothing, fitId), deDup, seen)
        Next
    End Sub

    Private Shared Function OfxTag(ByVal block As String, ByVal tag As String) As String
        Dim m As Match = Regex.Match(block, "<" & tag & ">([^<\r\n]*)", RegexOptions.IgnoreCase)
        Return If(m.Success, Net.WebUtility.HtmlDecode(m.Groups(1).Value.Trim), "")
    End Function

    Private Sub AddRow(ByVal acctName As String, ByVal tranDate As Date, ByVal amount As Decimal, ByVal refNo As String, ByVal payee As String, ByVal account As String, ByVal memo As String, ByVal key As String, ByVal deDup As Boolean, ByVal seen As HashSet(Of String))
        If deDup AndAlso Not seen.Add(If(key, String.Join("|", tranDate.ToString("yyyyMMdd"), amount, refNo, payee))) Then Return
        Dim row As BankTransactionsRow = _table.NewBankTransactionsRow
        row("TranDate") = tranDate
        row("Amount") = amount
        row("TranType") = BankAcctCommon.TranTypeFor(amount, _fileType)
        row("RefNo") = refNo
        row("Name") = payee
        row("Memo") = memo
        row("BankAcct") = acctName
        If UsePayee Then row("Payee") = payee
        If UseAccount Then row("Account") = account
        _table.AddBankTransactionsRow(row)
    End Sub

End Class
