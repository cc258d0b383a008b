Imports VelvoTix.CommonClasses
Imports System.Globalization

''' <summary>Types and helpers shared by the statement parsers.</summary>
Public Class BankAcctCommon

    ''' <summary>
    ''' Date order of a statement file. The names the preferences save and load come in pairs of
    ''' one value (DEFAULT/MMDDYYYY, US/MMDDYY, UK/DDMMYY, SouthAfrica/DDMMYYYY), so a saved name
    ''' reads back as the same choice; 0 is the stored default. Month first: 0, 1; day first: 2,
    ''' 3; SA is year first; LOCAL is the computer's own order. Two- and four-digit years are
    ''' both read.
    ''' </summary>
    Public Enum QIFDateFormat
        [DEFAULT] = 0
        MMDDYYYY = 0
        US = 1
        MMDDYY = 1
        UK = 2
        DDMMYY = 2
        SouthAfrica = 3
        DDMMYYYY = 3
        SA = 4
        LOCAL = 5
    End Enum

    Public Class EmptyFileException
        Inherits Exception
        Public Sub New()
            MyBase.New("The file holds no transactions.")
        End Sub
    End Class

    ''' <summary>The old layouts (*.evretix) of one folder; a missing folder throws.</summary>
    Public Shared Function GetCSVExcelFormats(ByVal folder As String) As TranMappings.ExcelCSVMappingFilesDataTable
        Dim table As New TranMappings.ExcelCSVMappingFilesDataTable
        For Each f As String In IO.Directory.GetFiles(folder, "*.evretix")
            table.AddExcelCSVMappingFilesRow(f, IO.Path.GetFileNameWithoutExtension(f).Trim("_"c).Replace("_", " "))
        Next
        Return table
    End Function

    ''' <summary>
    ''' The old layouts in the "formats" folder of each data folder that exists, keeping only the
    ''' file names that contain <paramref name="mappings"/> (all when it is empty).
    ''' </summary>
    Public Shared Function GetCSVExcelFormats(ByVal folders As String(), ByVal mappings As String) As TranMappings.ExcelCSVMappingFilesDataTable
        Dim table As New TranMappings.ExcelCSVMappingFilesDataTable
        For Each folder As String In folders
            Dim dir As String = IO.Path.Combine(folder, "formats")
            If Not IO.Directory.Exists(dir) Then Continue For
            For Each row As TranMappings.ExcelCSVMappingFilesRow In GetCSVExcelFormats(dir).Rows
                If String.IsNullOrEmpty(mappings) OrElse IO.Path.GetFileName(row.FileName).IndexOf(mappings, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    table.AddExcelCSVMappingFilesRow(row.FileName, row.Description)
                End If
            Next
        Next
        Return table
    End Function

    ''' <summary>
    ''' Reads a statement date in the given order. Separators may be "/", "-", "." or the QIF
    ''' "'" before a year from 2000; a four-digit first part is always the year. Anything else
    ''' throws FormatException.
    ''' </summary>
    Friend Shared Function ParseDate(ByVal text As String, ByVal format As QIFDateFormat) As Date
        text = text.Trim
        If format = QIFDateFormat.LOCAL Then Return Date.Parse(text, CultureInfo.CurrentCulture)
        Dim parts() As String = text.Split(New Char() {"/"c, "-"c, "."c, "'"c, " "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim n(2) As Integer
        If parts.Length < 3 OrElse Not (Integer.TryParse(parts(0), n(0)) And Integer.TryParse(parts(1), n(1)) And Integer.TryParse(parts(2), n(2))) Then
            Throw New FormatException("Unreadable date: " & text)
        End If
        Dim y, m, d As Integer
        If parts(0).Length = 4 OrElse format = QIFDateFormat.SA Then
            y = n(0) : m = n(1) : d = n(2)
        ElseIf format = QIFDateFormat.UK OrElse format = QIFDateFormat.SouthAfrica Then
            d = n(0) : m = n(1) : y = n(2)
        Else
            m = n(0) : d = n(1) : y = n(2)
        End If
        If y < 100 Then y = CultureInfo.InvariantCulture.Calendar.ToFourDigitYear(y)
        If m < 1 OrElse m > 12 OrElse d < 1 OrElse y < 1 OrElse y > 9999 OrElse d > Date.DaysInMonth(y, m) Then Throw New FormatException("Unreadable date: " & text)
        Return New Date(y, m, d)
    End Function

    ''' <summary>An amount such as "-1,234.50", "$12.00" or "(4.50)" (negative).</summary>
    Friend Shared Function ParseAmount(ByVal text As String) As Decimal
        Return Decimal.Parse(text.Trim.Replace("$", ""), NumberStyles.Currency, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>QuickBooks transaction type by sign: money out is a check or card charge.</summary>
    Friend Shared Function TranTypeFor(ByVal amount As Decimal, ByVal fileType As CommonStructs.ImportType) As String
        If fileType = CommonStructs.ImportType.CreditCard Then Return If(amount < 0, "CC", "CC Credit")
        Return If(amount < 0, "Check", "Deposit")
    End Function

End Class
