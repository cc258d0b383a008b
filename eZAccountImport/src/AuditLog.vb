Imports System.IO

' AuditLog: the audit log file, one tab-separated line for each change made in the accounting software.
Namespace Global.AuditLog

    ''' <summary>
    ''' Holds one AuditLogDataTable, which is the shape ReadLog fills from the audit file.
    ''' </summary>
    Public Class AuditLogDS
        Inherits DataSet

        Public Sub New()
            Tables.Add(New AuditLogDataTable)
        End Sub

        Public Class AuditLogDataTable
            Inherits DataTable

            ''' <summary>
            ''' ColumnTypes and ColumnNames are parallel arrays, so index i gives both the name and
            ''' the type of a column. Both must keep the same length and order, and Write and
            ''' ReadLog depend on that order: field 2 is the Integer ConfigID, field 4 the date,
            ''' fields 7 and 8 the decimals.
            ''' </summary>
            Public Shared ReadOnly ColumnTypes As Type() = {GetType(String), GetType(String), GetType(Integer), GetType(String), GetType(Date),
                GetType(String), GetType(String), GetType(Decimal), GetType(Decimal), GetType(String), GetType(String)}
            Public Shared ReadOnly ColumnNames As String() = {"TxnID", "UserName", "ConfigID", "MachineName", "LogDate",
                "Action", "Detail", "Amount", "Quantity", "BankAcct", "FileName"}

            Public Sub New()
                MyBase.New("AuditLog")
                For i As Integer = 0 To ColumnNames.Length - 1
                    Columns.Add(ColumnNames(i), ColumnTypes(i))
                Next
            End Sub
        End Class
    End Class

    Public Class AuditLogger
        Private ReadOnly _FileName As String

        ''' <summary>Opens the audit log file in the folder, making the file with its heading line if new.</summary>
        Public Sub New(ByVal path As String, ByVal fileName As String)
            ' The heading line is written only when the file does not exist yet; an existing file
            ' is kept as it is and its heading is not checked.
            _FileName = IO.Path.Combine(path, fileName)
            If Not File.Exists(_FileName) Then
                Directory.CreateDirectory(path)
                ' The heading is the column names joined by tabs, and ReadLog skips it as the
                ' first line.
                File.WriteAllText(_FileName, String.Join(vbTab, AuditLogDS.AuditLogDataTable.ColumnNames) & Environment.NewLine)
            End If
        End Sub

        Public Sub Write(ByVal txnId As String, ByVal userName As String, ByVal configId As Integer, ByVal machineName As String, ByVal logDate As Date,
                         ByVal action As String, ByVal detail As String, ByVal amount As Decimal, ByVal quantity As Decimal, ByVal bankAcct As String, ByVal fileName As String)
            ' The date is written in round-trip "o" format and the decimals in the invariant
            ' culture, so ReadLog parses them back on any machine; 12.5 is written "12.5" even
            ' where the comma is the decimal separator.
            Dim values() As String = {txnId, userName, configId.ToString(), machineName, logDate.ToString("o"), action, detail,
                amount.ToString(Globalization.CultureInfo.InvariantCulture), quantity.ToString(Globalization.CultureInfo.InvariantCulture), bankAcct, fileName}
            ' Tabs and line breaks inside a value become spaces, so each entry stays one line of
            ' exactly eleven tab-separated fields; a Nothing value is written as empty text.
            File.AppendAllText(_FileName, String.Join(vbTab, values.Select(Function(v) If(v, "").Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " "))) & Environment.NewLine)
        End Sub

        ''' <summary>The log's entries, for the audit log window.</summary>
        Public Function ReadLog() As AuditLogDS.AuditLogDataTable
            Dim table As New AuditLogDS.AuditLogDataTable
            ' Skip(1) drops the heading line written by the constructor.
            For Each line As String In File.ReadAllLines(_FileName).Skip(1)
                Dim v() As String = line.Split(CChar(vbTab))
                ' A line without exactly one field per column is passed over, not added.
                If v.Length <> table.Columns.Count Then Continue For
                ' Each field is parsed with the same format Write used; RoundtripKind keeps the
                ' date kind that "o" recorded.
                table.Rows.Add(v(0), v(1), CInt(v(2)), v(3), Date.Parse(v(4), Nothing, Globalization.DateTimeStyles.RoundtripKind), v(5), v(6),
                               Decimal.Parse(v(7), Globalization.CultureInfo.InvariantCulture), Decimal.Parse(v(8), Globalization.CultureInfo.InvariantCulture), v(9), v(10))
            Next
            Return table
        End Function
    End Class

End Namespace
