Imports System.ComponentModel

' Types shared by every accounting-software provider and its callers.
Namespace AcctSoftCommon

    ''' <summary>Clearing status of a register transaction. Names that mean the same share a value.</summary>
    Public Enum ClearStatus
        NULL = 0
        Pending = 1
        Cleared = 2
        PendingCleared = 3
        UpdateTransaction = 4
        Reconciled = 5
        csToBeVerified = Pending
        csCleared = Cleared
    End Enum

    ''' <summary>Kinds of name that QuickAdd can create from a name alone.</summary>
    Public Enum QuickAddTypes
        Vendor
        Customer
    End Enum

    ''' <summary>Kinds of data a file mapping reads; the Description is the mapping file abbreviation.</summary>
    Public Enum AccountingDataTypes
        <Description("ENT")> Entity
        <Description("VEN")> Vendor
    End Enum

    Public Enum AccountingSoftwareTypes
        NotSet
        QBO
    End Enum

    Public Class AcctNotRunningException
        Inherits Exception
        Public Sub New()
            MyBase.New("The accounting software is not running.")
        End Sub
    End Class

    Public Class SingleUserException
        Inherits Exception
        Public Sub New()
            MyBase.New("The company file is open in single-user mode by another application.")
        End Sub
    End Class

    Public Class NoCompanyFileException
        Inherits Exception
        Public Sub New()
            MyBase.New("No company file is open in the accounting software.")
        End Sub
    End Class

    Public Class GeneralAcctSoftException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class InvalidAcctSoftVersion
        Inherits Exception
        Public Sub New()
            MyBase.New("This version of the accounting software is not supported.")
        End Sub
    End Class

    Public Class ConnectionFailure
        Inherits Exception
        Public Sub New()
            MyBase.New("There is no connection to the accounting software.")
        End Sub
    End Class

    Public Class InvalidBankTransactionException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
