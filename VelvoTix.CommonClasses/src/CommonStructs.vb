' Two public enums of transaction type codes.
#Region "Enums"

Public Enum CCTransactionTypes
    CC
    CC_CRED
    CHK
End Enum

''' <summary>
''' CHK is 0 here, but 2 in CCTransactionTypes.
''' </summary>
Public Enum BankTransactionTypes
    CHK
    DEP
    PMT
    BILLPMT
End Enum

#End Region
