''' <summary>Layout files and layout-driven reading of CSV files into any table.</summary>
Public Class CSVFile

    ''' <summary>The rows of a layout file (old or new); a missing file throws.</summary>
    Public Shared Function ReadFileFormat(ByVal mappingFile As String) As TranMappings.ExcelCSVMappingDataTable
        Dim table As New TranMappings.ExcelCSVMappingDataTable
        table.ReadXml(mappingFile)
        Return table
    End Function

    ''' <summary>
    ''' Adds one row per file line, the heading line included, to a table whose column names the
    ''' layout holds in QBItemName (old layouts) or DataItemName (new). A cell that does not fit
    ''' its column's type is left at the column default.
    ''' </summary>
    Public Shared Sub GenericParseCSVFile(ByVal fileName As String, ByVal table As DataTable, ByVal mappingFile As String)
        Dim fields As New List(Of KeyValuePair(Of String, String))
        For Each m As TranMappings.ExcelCSVMappingRow In ReadFileFormat(mappingFile).Rows
            Dim target As String = If(table.Columns.Contains(m.QBItemName), m.QBItemName, m.DataItemName)
            If m.ColumnName <> "" AndAlso target <> "" AndAlso table.Columns.Contains(target) Then fields.Add(New KeyValuePair(Of String, String)(target, m.ColumnName))
        Next
        For Each line As Object() In ExcelFile.ReadRows(fileName)
            Dim row As DataRow = table.NewRow
            For Each f As KeyValuePair(Of String, String) In fields
                Dim v As Object = ExcelFile.CellValue(line, f.Value)
                If v Is Nothing Then Continue For
                Try
                    row(f.Key) = ExcelFile.ToColumnValue(v, table.Columns(f.Key).DataType, BankAcctCommon.QIFDateFormat.DEFAULT)
                Catch ex As FormatException
                End Try
            Next
            table.Rows.Add(row)
        Next
    End Sub

End Class
