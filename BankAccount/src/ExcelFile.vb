Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables
Imports ExcelDataReader

''' <summary>Reads CSV and Excel statements through a layout.</summary>
Public Class ExcelFile

    ''' <summary>
    ''' Parses a CSV/XLS/XLSX statement with an old (.evretix) layout: QBItemName names the
    ''' BankTransactions column and ColumnName the file columns ("A3,B5": one letter, then a
    ''' 1-based number). A layout whose file name ends "_N" is for files without a heading row.
    ''' Rows are card transactions (CC / CC Credit by sign) unless another fileType is given.
    ''' </summary>
    Public Shared Sub _CCParseExcelFile(ByVal fileName As String, ByVal acctName As String, ByRef table As BankTransactionsDataTable, ByRef startDate As Date, ByRef endDate As Date, ByVal formatFile As String, Optional ByVal fileType As CommonStructs.ImportType = CommonStructs.ImportType.CreditCard)
        Dim fields As New List(Of KeyValuePair(Of String, String))
        For Each m As TranMappings.ExcelCSVMappingRow In CSVFile.ReadFileFormat(formatFile).Rows
            If m.QBItemName <> "" AndAlso m.ColumnName <> "" Then fields.Add(New KeyValuePair(Of String, String)(m.QBItemName, m.ColumnName))
        Next
        FillTable(fileName, acctName, table, fields, Not IO.Path.GetFileNameWithoutExtension(formatFile).EndsWith("_N"), fileType)
        startDate = table.Min(Function(r) r.TranDate)
        endDate = table.Max(Function(r) r.TranDate)
    End Sub

    ''' <summary>The lines of a CSV file (quoted fields allowed) or of an Excel file's first sheet.</summary>
    Friend Shared Function ReadRows(ByVal fileName As String) As List(Of Object())
        Dim rows As New List(Of Object())
        Select Case IO.Path.GetExtension(fileName).ToLower
            Case ".xls", ".xlsx"
                Using stream As IO.Stream = IO.File.Open(fileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite),
                      reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                    While reader.Read
                        Dim line(reader.FieldCount - 1) As Object
                        For i As Integer = 0 To line.Length - 1
                            line(i) = reader.GetValue(i)
                        Next
                        rows.Add(line)
                    End While
                End Using
            Case Else
                Using parser As New FileIO.TextFieldParser(fileName)
                    parser.SetDelimiters(",")
                    parser.HasFieldsEnclosedInQuotes = True
                    While Not parser.EndOfData
                        rows.Add(parser.ReadFields)
                    End While
                End Using
        End Select
        Return rows
    End Function

    ''' <summary>
    ''' The value of a layout field in one line: the column list is "2,4" (0-based) or "C3,E5"
    ''' (a letter, then 1-based); several columns are joined with a space.
    ''' </summary>
    Friend Shared Function CellValue(ByVal line As Object(), ByVal columns As String) As Object
        Dim values As New List(Of Object)
        For Each part As String In columns.Split(","c)
            part = part.Trim
            Dim index As Integer = If(Char.IsLetter(part(0)), Integer.Parse(part.Substring(1)) - 1, Integer.Parse(part))
            Dim v As Object = If(index < line.Length, line(index), Nothing)
            If v IsNot Nothing AndAlso v IsNot DBNull.Value AndAlso v.ToString.Trim <> "" Then values.Add(v)
        Next
        If values.Count = 0 Then Return Nothing
        If values.Count = 1 Then Return values(0)
        Return String.Join(" ", values.Select(Function(v) v.ToString.Trim))
    End Function

    ''' <summary>A cell as a column value: Excel dates and numbers keep their type, text is parsed.</summary>
    Friend Shared Function ToColumnValue(ByVal value As Object, ByVal type As Type, ByVal dateFormat As BankAcctCommon.QIFDateFormat) As Object
        If type Is GetType(Date) Then
            If TypeOf value Is Date Then Return value
            Return BankAcctCommon.ParseDate(value.ToString, dateFormat)
        ElseIf type Is GetType(Decimal) Then
            If TypeOf value Is Double Then Return CDec(value)
            Return BankAcctCommon.ParseAmount(value.ToString)
        ElseIf type Is GetType(Boolean) Then
            Return New String() {"1", "true", "yes", "y"}.Contains(value.ToString.Trim.ToLower)
        End If
        Return value.ToString.Trim
    End Function

    ''' <summary>
    ''' Adds one transaction per file line that has a date (blank and summary lines are skipped)
    ''' from the fields (BankTransactions column, file columns). BankAcct becomes the account
    ''' name and an unmapped TranType follows the sign. No transaction throws EmptyFileException.
    ''' </summary>
    Friend Shared Sub FillTable(ByVal fileName As String, ByVal acctName As String, ByVal table As BankTransactionsDataTable, ByVal fields As List(Of KeyValuePair(Of String, String)), ByVal hasHeader As Boolean, ByVal fileType As CommonStructs.ImportType)
        Dim lines As List(Of Object()) = ReadRows(fileName)
        For i As Integer = If(hasHeader, 1, 0) To lines.Count - 1
            Dim row As BankTransactionsRow = table.NewBankTransactionsRow
            Dim hasDate As Boolean = False
            For Each f As KeyValuePair(Of String, String) In fields
                Dim v As Object = CellValue(lines(i), f.Value)
                If v Is Nothing OrElse Not table.Columns.Contains(f.Key) Then Continue For
                row(f.Key) = ToColumnValue(v, table.Columns(f.Key).DataType, BankAcctCommon.QIFDateFormat.DEFAULT)
                If f.Key = "TranDate" Then hasDate = True
            Next
            If Not hasDate Then Continue For
            If row.BankAcct = "" Then row("BankAcct") = acctName
            If row.TranType = "" Then row.TranType = BankAcctCommon.TranTypeFor(row.Amount, fileType)
            If row.Name = "" Then row("Name") = row.Payee
            table.AddBankTransactionsRow(row)
        Next
        If table.Rows.Count = 0 Then Throw New BankAcctCommon.EmptyFileException
    End Sub

End Class
