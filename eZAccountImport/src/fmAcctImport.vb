Imports System.IO
Imports System.Xml.XPath
Imports BankAccount.BankAcctCommon
Imports BankAccount.QuickBooks
Imports BankAccount.QBO
Imports BankAccount.AcctSoft
Imports BankAccount
Imports VelvoTix.CommonClasses.CommonTables
Imports BankAccount.AcctSoftCommon
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography

Partial Public Class fmAcctImport
    Inherits System.Windows.Forms.Form

    Private ImportTransactions As BankTransactionsDataTable
    Private QBAcctTransactions As BankTransactionsDataTable
    Private _BankAccount As String
    ''' <summary>
    ''' QBStartDate and QBEndDate are derived from the file dates in the constructor, so assigning
    ''' them elsewhere is overwritten there.
    ''' </summary>
    Public QBStartDate As Date
    Public FileStartDate As Date
    Public QBEndDate As Date
    Public FileEndDate As Date
    Private GNewFile As Boolean

    Private _InitComplete As Boolean = False
    Friend WithEvents tsmiReloadQB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSetPreferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsddbtnHelp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmiHelpHome As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiRegInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAuditLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPurchase As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents uttAccountImport As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    Private components As System.ComponentModel.IContainer
    Friend WithEvents TransNbrLbl As System.Windows.Forms.Label

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        MyBase.New()
        Me._InitComplete = False

        InitializeComponent()
        'in the intializeconfig we are processing the saved values for the  application when the application starts it will load any saved values and set
        'to where the application was at when the application closed, it does not bring you to any of the forms just populates the values
        InitializeConfig()
        ' The parameterless constructor never marks the form as initialised.
        Me._InitComplete = False
        GNewFile = False
    End Sub
    ''' <summary>
    ''' Initializes the Form
    ''' </summary>
    ''' <param name="iQIFFileName">The selected file name to be processed</param>
    ''' <param name="iQBAcctName">The QuickBooks File/Bank Account</param>
    ''' <param name="iUseMemTrans">Not used</param>
    ''' <remarks>QIF Account pass</remarks>
    Public Sub New(ByVal iQIFFileName As String, ByVal iQBAcctName As String, ByVal iUseMemTrans As Boolean)

        MyBase.New()
        ' Stays False until the labels and date window are filled, so any failure in the Try block
        ' leaves it False.
        Me._InitComplete = False

        InitializeComponent()
        'in the intializeconfig we are processing the saved values for the  application when the application starts it will load any saved values and set
        'to where the application was at when the application closed, it does not bring you to any of the forms just populates the values
        InitializeConfig()

        lblQBAcct.Text = "Transactions in QuickBooks Account:"
        ucbCCAccts.Text = iQBAcctName
        ' The account name is kept apart from the combo text so typing in the combo does not
        ' change it; choosing another account there does (ucbCCAccts_RowSelected).
        _BankAccount = iQBAcctName
        lblFileName.Text = iQIFFileName 'File that user is trying to import
        ' Imported and account transactions are kept in separate tables, both empty at this point.
        ImportTransactions = New BankTransactionsDataTable

        QBAcctTransactions = New BankTransactionsDataTable

        Try
            ActImportUIProcess.InitializeBankAcctImport(iQIFFileName, iQBAcctName, ImportTransactions, QBAcctTransactions, FileStartDate, FileEndDate, StartUp.GCSVFileFormat)
            ' The counts come from shared values on ActImportUIProcess, not from the tables built
            ' above.
            MatchedNbrLbl.Text = ActImportUIProcess.GMatchNbr 'check if any were matched 
            TransNbrLbl.Text = ActImportUIProcess.GTransactionNbr 'number of transactions
            ImportNbrLbl.Text = ActImportUIProcess.GImportNbr 'number of transactions imported 

            lblenddate.Text = FileEndDate.ToShortDateString
            lblstartdate.Text = FileStartDate.ToShortDateString

            ' The account window is the file's range widened by seven days each side, so a file
            ' covering 1 Mar to 31 Mar is compared against 22 Feb to 7 Apr.
            QBEndDate = FileEndDate.AddDays(7)
            QBStartDate = FileStartDate.AddDays(-7)

            MatchedNbrLbl.Text = ActImportUIProcess.GMatchNbr.ToString

            Me._InitComplete = True

        Catch ex1 As EmptyFileException
            Throw ex1

        Catch ex As Exception
            MsgBox("File Import Error" & Chr(13) & "Reason: " & ex.Message, MsgBoxStyle.Exclamation, "Error Message")
            Application.Exit()
        End Try

    End Sub

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblstartdate As System.Windows.Forms.Label
    Friend WithEvents lblenddate As System.Windows.Forms.Label
    Friend WithEvents MatchedNbrLbl As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ImportNbrLbl As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label

End Class
