''' <summary>
''' The layout tables. ExcelCSVMapping has the same table name, columns and (empty) XML
''' namespace as the file-mapping library's EVRETIXCommon.TranMappings, so both read each other's
''' layout files.
''' </summary>
Public Class TranMappings
    Inherits DataSet

    ''' <summary>
    ''' Table of layout files, with FileName and Description kept as text.
    ''' </summary>
    Public Class ExcelCSVMappingFilesDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("ExcelCSVMappingFiles")
            Columns.Add("FileName", GetType(String))
            Columns.Add("Description", GetType(String))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Values go in column order, FileName then Description. The cast succeeds because
        ''' NewRowFromBuilder builds the typed row.
        ''' </summary>
        Public Function AddExcelCSVMappingFilesRow(ByVal FileName As String, ByVal Description As String) As ExcelCSVMappingFilesRow
            Return CType(Rows.Add(FileName, Description), ExcelCSVMappingFilesRow)
        End Function

        ''' <summary>
        ''' GetRowType and NewRowFromBuilder together make every row this table creates an
        ''' ExcelCSVMappingFilesRow.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(ExcelCSVMappingFilesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ExcelCSVMappingFilesRow(builder)
        End Function
    End Class

    Public Class ExcelCSVMappingFilesRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' ToString makes an empty (DBNull) cell read as "".
        ''' </summary>
        Public ReadOnly Property FileName As String
            Get
                Return Me("FileName").ToString
            End Get
        End Property

        Public ReadOnly Property Description As String
            Get
                Return Me("Description").ToString
            End Get
        End Property
    End Class

    ''' <summary>
    ''' CSVFile.ReadFileFormat fills this table with ReadXml, so layout files must use its table
    ''' name and column names. Any column absent from a file stays empty.
    ''' </summary>
    Public Class ExcelCSVMappingDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("ExcelCSVMapping")
            For Each c As String In New String() {"MappingName", "QBItemName", "DataItemName", "DataType", "ColumnName"}
                Columns.Add(c, GetType(String))
            Next
            Columns.Add("IsVisible", GetType(Boolean))
            Columns.Add("Value", GetType(String))
            Columns.Add("ColumnHeading", GetType(String))
            Columns.Add("IsRequired", GetType(Boolean))
        End Sub

        ''' <summary>
        ''' Returning the typed table keeps Clone and Copy results as ExcelCSVMappingDataTable
        ''' instead of a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New ExcelCSVMappingDataTable
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ExcelCSVMappingRow)
        End Function

        ''' <summary>
        ''' The parsers loop over Rows with the type ExcelCSVMappingRow, which only succeeds because
        ''' rows are built here as that type.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ExcelCSVMappingRow(builder)
        End Function
    End Class

    ''' <summary>Only the fields the parsers read; empty cells read as "".</summary>
    Public Class ExcelCSVMappingRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property QBItemName As String
            Get
                Return Me("QBItemName").ToString
            End Get
        End Property

        ''' <summary>
        ''' GenericParseCSVFile falls back to this name when QBItemName is not a column of the
        ''' target table.
        ''' </summary>
        Public ReadOnly Property DataItemName As String
            Get
                Return Me("DataItemName").ToString
            End Get
        End Property

        ''' <summary>
        ''' Holds the file-column list ("2,4" or "C3,E5") that ExcelFile.CellValue splits on commas.
        ''' </summary>
        Public ReadOnly Property ColumnName As String
            Get
                Return Me("ColumnName").ToString
            End Get
        End Property

        Public ReadOnly Property Value As String
            Get
                Return Me("Value").ToString
            End Get
        End Property
    End Class

End Class
