''' <summary>
''' The kind of statement being imported. CreditCard is 0, so an unset value is a valid one; the
''' importer passes 1 for a bank file.
''' </summary>
Public Enum ImportType
    CreditCard = 0
    Bank = 1
End Enum

''' <summary>One transaction as a statement parser reads it.</summary>
Public Structure BankTransaction
    Public TRNDate As Date
    Public TRNAmt As Decimal
    Public TRNChkNbr As String
    Public TRNType As String
    Public Payee As String
    Public TRNAcct As String
    Public TRNMemo As String
    Public TRNName As String

    ''' <summary>Empties every field for reuse; the check number goes back to Nothing (no number).</summary>
    Public Sub ClearBankTran()
        TRNDate = Nothing
        TRNAmt = 0
        TRNChkNbr = Nothing
        TRNType = ""
        Payee = ""
        TRNAcct = ""
        TRNMemo = ""
        TRNName = ""
    End Sub
End Structure

''' <summary>The business details sent with a registration.</summary>
Public Structure BusinessRegInfo
    Public BusinessName As String
    Public BusinessType As String
    Public ContactSuffix As String
    Public ContactTitle As String
    Public ContactFirstName As String
    Public ContactLastName As String
    Public PhoneNbr As String
    Public PhoneExt As String
    Public Email As String
    Public SoftwareVersion As String
    Public SoftwareYear As String
End Structure

''' <summary>A bill picked for payment (the providers create one per query).</summary>
Public Class BillTransaction
End Class

''' <summary>A payment waiting to be deposited (the providers create one per query).</summary>
Public Class PaymentItem
End Class
