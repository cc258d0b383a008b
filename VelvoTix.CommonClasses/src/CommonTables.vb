Imports System.Reflection

Namespace Global.VelvoTix.CommonClasses

    ''' <summary>
    ''' The typed tables that the importer and the QuickBooks providers pass between them. Each table
    ''' builds its columns from a short spec; String columns default to "", Decimal to 0 and
    ''' Boolean to False, so reads on new rows don't fail.
    ''' </summary>
    Partial Public Class CommonTables
        Inherits DataSet

        ''' <summary>Column spec "Name:T": S String, D Date, M Decimal, B Boolean, I Integer, A auto-increment Integer.</summary>
        Public MustInherit Class TableBase(Of TRow As DataRow)
            Inherits DataTable
            Implements IEnumerable(Of TRow)

            ''' <summary>
            ''' Builds one column for each comma-separated entry, in spec order. The position of
            ''' each name is therefore the position that AddValues expects its value in. For
            ''' example, "ID:A,TranDate:D,TranType" yields an auto-numbered Integer ID at index 0, a
            ''' Date at index 1 and a String at index 2. A name repeated in a spec makes Columns.Add
            ''' throw, because a DataTable allows each column name only once.
            ''' </summary>
            Protected Sub New(name As String, spec As String)
                TableName = name
                ' Splitting on commas and colons means a column name cannot itself contain either
                ' character. Spaces are not trimmed, so a space after a comma becomes part of the
                ' next column name.
                For Each c As String In spec.Split(","c)
                    Dim p() As String = c.Split(":"c)
                    ' An entry without a colon, such as "Memo", has one part and falls back to
                    ' "S". With "Amount:M", the second part "M" is used, and anything after a
                    ' further colon is ignored.
                    Dim t As String = If(p.Length > 1, p(1), "S")
                    ' Columns.Add both creates the column and attaches it to the table, so the
                    ' settings below change a column that is already part of this table.
                    Dim col As DataColumn = Columns.Add(p(0), ColType(t))
                    Select Case t
                        Case "S" : col.DefaultValue = ""
                        Case "M" : col.DefaultValue = 0D
                        Case "B" : col.DefaultValue = False
                        ' Seed 1 with the default step of 1 numbers the rows 1, 2, 3 and so on.
                        ' The positional Add overloads pass Nothing in this slot so that the table
                        ' supplies the number.
                        Case "A" : col.AutoIncrement = True : col.AutoIncrementSeed = 1
                    End Select
                Next
            End Sub

            Private Shared Function ColType(t As String) As Type
                Select Case t
                    Case "D" : Return GetType(Date)
                    Case "M" : Return GetType(Decimal)
                    Case "B" : Return GetType(Boolean)
                    Case "I", "A" : Return GetType(Integer)
                    Case Else : Return GetType(String)
                End Select
            End Function

            ''' <summary>
            ''' Returns Rows.Count, so it also counts rows that are marked deleted but whose
            ''' deletion has not yet been accepted. Those rows are still in Rows until AcceptChanges
            ''' runs.
            ''' </summary>
            Public ReadOnly Property Count As Integer
                Get
                    Return Rows.Count
                End Get
            End Property

            ''' <summary>
            ''' Looks up a row by position in Rows and casts it to the typed row. An index outside 0
            ''' to Count - 1 throws from the Rows collection. The cast holds because
            ''' NewRowFromBuilder makes every row of this table a TRow.
            ''' </summary>
            Default Public ReadOnly Property Item(index As Integer) As TRow
                Get
                    Return CType(Rows(index), TRow)
                End Get
            End Property

            ''' <summary>
            ''' Lets For Each and LINQ work with typed rows directly, so callers don't have to write
            ''' Rows.Cast themselves. Rows come back in the same order as in Rows.
            ''' </summary>
            Public Function GetEnumerator() As IEnumerator(Of TRow) Implements IEnumerable(Of TRow).GetEnumerator
                Return Rows.Cast(Of TRow)().GetEnumerator()
            End Function

            ''' <summary>
            ''' Routes the non-generic IEnumerable contract to the typed enumerator, so both forms
            ''' yield the same rows in the same order. It is Private, so the public surface shows
            ''' only the typed GetEnumerator.
            ''' </summary>
            Private Function GetUntypedEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return GetEnumerator()
            End Function

            ''' <summary>
            ''' Fills a new row positionally, in the column order of the spec, adds it to the table
            ''' and returns it typed. A Nothing entry leaves that column at its default, which is
            ''' how the Add overloads skip ID and trailing columns. A value that cannot be converted
            ''' to its column's type makes the add throw, and no row is added.
            ''' </summary>
            Protected Function AddValues(ParamArray values() As Object) As TRow
                Return CType(Rows.Add(values), TRow)
            End Function

            ''' <summary>
            ''' Tells DataTable which row class to expect, so the rows it creates, and the arrays it
            ''' allocates for them, are of type TRow.
            ''' </summary>
            Protected Overrides Function GetRowType() As Type
                Return GetType(TRow)
            End Function

            ''' <summary>
            ''' DataTable calls this whenever it needs a new row, for example from NewRow or from
            ''' Rows.Add with values. Each row class has a Friend constructor that takes a
            ''' DataRowBuilder, and the NonPublic flag is what lets reflection find it. A TRow
            ''' without such a constructor makes this throw at the first row created.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
                Return CType(Activator.CreateInstance(GetType(TRow), BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, New Object() {builder}, Nothing), DataRow)
            End Function
        End Class

        ''' <summary>Typed row base: a DBNull cell reads as the type's default ("" for String).</summary>
        Public MustInherit Class RowBase
            Inherits DataRow

            ''' <summary>
            ''' A row can only be built by its DataTable through a DataRowBuilder, which links the
            ''' row to that table's columns.
            ''' </summary>
            Protected Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            ''' <summary>
            ''' Reads a cell by column name and converts it to T. For non-String T, a DBNull cell
            ''' gives Nothing, which is 0 for Integer and Decimal, False for Boolean and the default
            ''' Date for Date. An unknown column name throws from the row indexer.
            ''' </summary>
            Protected Function GetV(Of T)(column As String) As T
                ' The indexer reads the current version of the row, so reading any property of a
                ' row that has been deleted from its table throws instead of returning a value.
                Dim v As Object = Me(column)
                ' The "" result goes through CObj because a String cannot be converted directly to
                ' a type parameter. For other types, Nothing becomes the default value of T.
                If v Is DBNull.Value Then Return If(GetType(T) Is GetType(String), CType(CObj(""), T), Nothing)
                ' Relies on the column type from the spec matching T; every typed property in this
                ' file asks for the type its spec letter gives.
                Return CType(v, T)
            End Function
        End Class

        ''' <summary>
        ''' Holds one row per bank transaction, keyed by an auto-numbered ID. It also carries match,
        ''' status and address fields alongside the core date, type and amount.
        ''' </summary>
        Public Class BankTransactionsDataTable
            Inherits TableBase(Of BankTransactionsRow)

            Public Sub New()
                ' Defines 32 columns. ID auto-numbers. Amount starts at 0, and Delete, Billable,
                ' AutoApply, ToBePrinted and Action start as False. TranDate has no default, so it
                ' is DBNull until set. Every other column is text starting as "".
                MyBase.New("BankTransactions", "ID:A,TranDate:D,TranType,Amount:M,TxnID,Name,RefNo,BankAcct,Delete:B,Account,Memo,Payee,AcctSoftID,Status,Message,ParentID,AcctSoftMatchID,TranClass,TranItems,CustomerJob,Billable:B,AutoApply:B,ToBePrinted:B,ClearStatus,Addr1,Addr2,City,State,Postal,Country,Currency,Action:B")
            End Sub

            ''' <summary>
            ''' Makes a detached row with the spec defaults already in place. It is not in Rows, and
            ''' not counted by Count, until it is passed to AddBankTransactionsRow.
            ''' </summary>
            Public Function NewBankTransactionsRow() As BankTransactionsRow
                Return CType(NewRow(), BankTransactionsRow)
            End Function

            ''' <summary>
            ''' Adding a row that already belongs to this table or to another table throws. A row
            ''' from NewBankTransactionsRow can be added once.
            ''' </summary>
            Public Sub AddBankTransactionsRow(row As BankTransactionsRow)
                Rows.Add(row)
            End Sub

            ''' <summary>
            ''' Fills the 23 columns after ID in spec order, from TranDate to ClearStatus. The eight
            ''' trailing columns, Addr1 to Action, have no parameters and keep their defaults: ""
            ''' for the address texts and Currency, and False for Action. The array has 32 entries,
            ''' one per column, so its positions must follow the spec exactly.
            ''' </summary>
            Public Function AddBankTransactionsRow(TranDate As Date, TranType As String, Amount As Decimal, TxnID As String, Name As String, RefNo As String, BankAcct As String, Delete As Boolean, Account As String, Memo As String, Payee As String, AcctSoftID As String, Status As String, Message As String, ParentID As String, AcctSoftMatchID As String, TranClass As String, TranItems As String, CustomerJob As String, Billable As Boolean, AutoApply As Boolean, ToBePrinted As Boolean, ClearStatus As String) As BankTransactionsRow
                ' The leading Nothing leaves ID to the auto-increment. For example, the third row
                ' added this way gets ID 3 when no other rows were created before it.
                Return AddValues(Nothing, TranDate, TranType, Amount, TxnID, Name, RefNo, BankAcct, Delete, Account, Memo, Payee, AcctSoftID, Status, Message, ParentID, AcctSoftMatchID, TranClass, TranItems, CustomerJob, Billable, AutoApply, ToBePrinted, ClearStatus, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            End Function
        End Class

        ''' <summary>
        ''' Gives typed access to most columns. ID, Delete, ParentID, ClearStatus and Action have no
        ''' property and are reached only through the row indexer, for example row("Delete").
        ''' </summary>
        Public Class BankTransactionsRow
            Inherits RowBase

            ''' <summary>
            ''' Friend, so code outside this assembly obtains rows through NewBankTransactionsRow
            ''' rather than constructing them.
            ''' </summary>
            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            ''' <summary>
            ''' Setters write through the row indexer, which raises the table's column-changing
            ''' events. On a row whose changes were accepted, a write moves the row to the Modified
            ''' state.
            ''' </summary>
            Public Property Account As String
                Get
                    Return GetV(Of String)("Account")
                End Get
                Set(value As String)
                    Me("Account") = value
                End Set
            End Property

            ''' <summary>
            ''' A DBNull cell reads as "", so through this property an unset ID cannot be told apart
            ''' from an empty one.
            ''' </summary>
            Public Property AcctSoftID As String
                Get
                    Return GetV(Of String)("AcctSoftID")
                End Get
                Set(value As String)
                    Me("AcctSoftID") = value
                End Set
            End Property

            Public Property AcctSoftMatchID As String
                Get
                    Return GetV(Of String)("AcctSoftMatchID")
                End Get
                Set(value As String)
                    Me("AcctSoftMatchID") = value
                End Set
            End Property

            ''' <summary>
            ''' Read-only only on the typed surface. Because the positional add passes Nothing here,
            ''' this column stays "" unless it is written through the indexer, as in row("Addr1") =
            ''' value.
            ''' </summary>
            Public ReadOnly Property Addr1 As String
                Get
                    Return GetV(Of String)("Addr1")
                End Get
            End Property

            Public ReadOnly Property Addr2 As String
                Get
                    Return GetV(Of String)("Addr2")
                End Get
            End Property

            ''' <summary>
            ''' The spec default 0D means a new row already holds 0 here, and a cell set to DBNull
            ''' also reads as 0.
            ''' </summary>
            Public Property Amount As Decimal
                Get
                    Return GetV(Of Decimal)("Amount")
                End Get
                Set(value As Decimal)
                    Me("Amount") = value
                End Set
            End Property

            ''' <summary>
            ''' Has no setter, so the typed way to set it is the AutoApply argument of the
            ''' positional AddBankTransactionsRow. Otherwise it keeps its False default.
            ''' </summary>
            Public ReadOnly Property AutoApply As Boolean
                Get
                    Return GetV(Of Boolean)("AutoApply")
                End Get
            End Property

            Public Property BankAcct As String
                Get
                    Return GetV(Of String)("BankAcct")
                End Get
                Set(value As String)
                    Me("BankAcct") = value
                End Set
            End Property

            ''' <summary>
            ''' Unlike AutoApply and ToBePrinted, this flag can also be changed after the row is
            ''' added.
            ''' </summary>
            Public Property Billable As Boolean
                Get
                    Return GetV(Of Boolean)("Billable")
                End Get
                Set(value As Boolean)
                    Me("Billable") = value
                End Set
            End Property

            ''' <summary>
            ''' Like the other address columns here, City is only filled through the indexer and
            ''' otherwise reads "".
            ''' </summary>
            Public ReadOnly Property City As String
                Get
                    Return GetV(Of String)("City")
                End Get
            End Property

            Public ReadOnly Property Country As String
                Get
                    Return GetV(Of String)("Country")
                End Get
            End Property

            ''' <summary>
            ''' Neither a setter nor an AddBankTransactionsRow parameter reaches this column, so it
            ''' reads "" unless written with the indexer or loaded with the table.
            ''' </summary>
            Public ReadOnly Property Currency As String
                Get
                    Return GetV(Of String)("Currency")
                End Get
            End Property

            Public Property CustomerJob As String
                Get
                    Return GetV(Of String)("CustomerJob")
                End Get
                Set(value As String)
                    Me("CustomerJob") = value
                End Set
            End Property

            Public Property Memo As String
                Get
                    Return GetV(Of String)("Memo")
                End Get
                Set(value As String)
                    Me("Memo") = value
                End Set
            End Property

            Public Property Message As String
                Get
                    Return GetV(Of String)("Message")
                End Get
                Set(value As String)
                    Me("Message") = value
                End Set
            End Property

            ''' <summary>
            ''' Name is read-only, so it is set once through the Name argument of the positional add
            ''' or through the indexer.
            ''' </summary>
            Public ReadOnly Property Name As String
                Get
                    Return GetV(Of String)("Name")
                End Get
            End Property

            Public Property Payee As String
                Get
                    Return GetV(Of String)("Payee")
                End Get
                Set(value As String)
                    Me("Payee") = value
                End Set
            End Property

            ''' <summary>
            ''' This table names the column Postal, whereas the customer and vendor tables use
            ''' BillPostalCode, so copying between them needs an explicit mapping.
            ''' </summary>
            Public ReadOnly Property Postal As String
                Get
                    Return GetV(Of String)("Postal")
                End Get
            End Property

            Public Property RefNo As String
                Get
                    Return GetV(Of String)("RefNo")
                End Get
                Set(value As String)
                    Me("RefNo") = value
                End Set
            End Property

            Public ReadOnly Property State As String
                Get
                    Return GetV(Of String)("State")
                End Get
            End Property

            Public Property Status As String
                Get
                    Return GetV(Of String)("Status")
                End Get
                Set(value As String)
                    Me("Status") = value
                End Set
            End Property

            ''' <summary>
            ''' Read-only; it gets its value from the ToBePrinted argument of the positional add,
            ''' and otherwise stays False.
            ''' </summary>
            Public ReadOnly Property ToBePrinted As Boolean
                Get
                    Return GetV(Of Boolean)("ToBePrinted")
                End Get
            End Property

            Public Property TranClass As String
                Get
                    Return GetV(Of String)("TranClass")
                End Get
                Set(value As String)
                    Me("TranClass") = value
                End Set
            End Property

            ''' <summary>
            ''' The D column has no default, so on a new row this getter returns the default Date,
            ''' year 1, until a date is assigned.
            ''' </summary>
            Public Property TranDate As Date
                Get
                    Return GetV(Of Date)("TranDate")
                End Get
                Set(value As Date)
                    Me("TranDate") = value
                End Set
            End Property

            ''' <summary>
            ''' TranItems is plain text with no setter, so its content is written only through the
            ''' positional add or the indexer.
            ''' </summary>
            Public ReadOnly Property TranItems As String
                Get
                    Return GetV(Of String)("TranItems")
                End Get
            End Property

            Public Property TranType As String
                Get
                    Return GetV(Of String)("TranType")
                End Get
                Set(value As String)
                    Me("TranType") = value
                End Set
            End Property

            ''' <summary>
            ''' Text, so any value from another system is stored exactly as given, and an unset ID
            ''' reads as "".
            ''' </summary>
            Public Property TxnID As String
                Get
                    Return GetV(Of String)("TxnID")
                End Get
                Set(value As String)
                    Me("TxnID") = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Holds settings rows identified by ConfigID, one row per configuration, mixing text
        ''' options with Boolean flags.
        ''' </summary>
        Public Class ImportSettingsDataTable
            Inherits TableBase(Of ImportSettingsRow)

            Public Sub New()
                ' ConfigID is a plain Integer with no auto number and no default, so it must be
                ' set by the caller. MatchRange, QBPrevDays, MatchRefNoExactly and UpdateMatched
                ' are String columns, so number-like or yes/no settings in them are stored as
                ' text.
                MyBase.New("ImportSettings", "ConfigID:I,QIFFormat,MatchRange,CleaingStatus,QBPrevDays,DefaultRefNo,DefaultPayee,DefaultAccount,DefaultIncAccount,DefaultClass,MatchRefNoExactly,UpdateMatched,ShowAcctNbr:B,ShowClasses:B,ShowCustomers:B,AutoApplyPayment:B,MatchRefNo:B,MatchAccount:B,MatchMemo:B,MatchPayee:B,ClearMatched:B,UseVAT:B")
            End Sub

            ''' <summary>
            ''' There is no positional Add overload for this table, so rows are built here, filled
            ''' through the setters and then added with AddImportSettingsRow.
            ''' </summary>
            Public Function NewImportSettingsRow() As ImportSettingsRow
                Return CType(NewRow(), ImportSettingsRow)
            End Function

            Public Sub AddImportSettingsRow(row As ImportSettingsRow)
                Rows.Add(row)
            End Sub
        End Class

        ''' <summary>
        ''' Every one of the 22 columns has a read-write property, so a settings row can be edited
        ''' entirely through typed members.
        ''' </summary>
        Public Class ImportSettingsRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public Property AutoApplyPayment As Boolean
                Get
                    Return GetV(Of Boolean)("AutoApplyPayment")
                End Get
                Set(value As Boolean)
                    Me("AutoApplyPayment") = value
                End Set
            End Property

            ''' <summary>
            ''' CleaingStatus is a column name used as it stands; the same spelling must be used
            ''' with the indexer or in filters.
            ''' </summary>
            Public Property CleaingStatus As String
                Get
                    Return GetV(Of String)("CleaingStatus")
                End Get
                Set(value As String)
                    Me("CleaingStatus") = value
                End Set
            End Property

            Public Property ClearMatched As Boolean
                Get
                    Return GetV(Of Boolean)("ClearMatched")
                End Get
                Set(value As Boolean)
                    Me("ClearMatched") = value
                End Set
            End Property

            ''' <summary>
            ''' Reads 0 while the cell is DBNull, so an unset ConfigID and a ConfigID of 0 look the
            ''' same through this property.
            ''' </summary>
            Public Property ConfigID As Integer
                Get
                    Return GetV(Of Integer)("ConfigID")
                End Get
                Set(value As Integer)
                    Me("ConfigID") = value
                End Set
            End Property

            Public Property DefaultAccount As String
                Get
                    Return GetV(Of String)("DefaultAccount")
                End Get
                Set(value As String)
                    Me("DefaultAccount") = value
                End Set
            End Property

            Public Property DefaultClass As String
                Get
                    Return GetV(Of String)("DefaultClass")
                End Get
                Set(value As String)
                    Me("DefaultClass") = value
                End Set
            End Property

            Public Property DefaultIncAccount As String
                Get
                    Return GetV(Of String)("DefaultIncAccount")
                End Get
                Set(value As String)
                    Me("DefaultIncAccount") = value
                End Set
            End Property

            Public Property DefaultPayee As String
                Get
                    Return GetV(Of String)("DefaultPayee")
                End Get
                Set(value As String)
                    Me("DefaultPayee") = value
                End Set
            End Property

            Public Property DefaultRefNo As String
                Get
                    Return GetV(Of String)("DefaultRefNo")
                End Get
                Set(value As String)
                    Me("DefaultRefNo") = value
                End Set
            End Property

            Public Property MatchAccount As Boolean
                Get
                    Return GetV(Of Boolean)("MatchAccount")
                End Get
                Set(value As Boolean)
                    Me("MatchAccount") = value
                End Set
            End Property

            Public Property MatchMemo As Boolean
                Get
                    Return GetV(Of Boolean)("MatchMemo")
                End Get
                Set(value As Boolean)
                    Me("MatchMemo") = value
                End Set
            End Property

            Public Property MatchPayee As Boolean
                Get
                    Return GetV(Of Boolean)("MatchPayee")
                End Get
                Set(value As Boolean)
                    Me("MatchPayee") = value
                End Set
            End Property

            Public Property MatchRange As String
                Get
                    Return GetV(Of String)("MatchRange")
                End Get
                Set(value As String)
                    Me("MatchRange") = value
                End Set
            End Property

            Public Property MatchRefNo As Boolean
                Get
                    Return GetV(Of Boolean)("MatchRefNo")
                End Get
                Set(value As Boolean)
                    Me("MatchRefNo") = value
                End Set
            End Property

            ''' <summary>
            ''' Text, unlike the Boolean MatchRefNo, so whatever this holds is not treated as a flag
            ''' by the table itself.
            ''' </summary>
            Public Property MatchRefNoExactly As String
                Get
                    Return GetV(Of String)("MatchRefNoExactly")
                End Get
                Set(value As String)
                    Me("MatchRefNoExactly") = value
                End Set
            End Property

            ''' <summary>
            ''' Held as text, so a value such as "30" is stored as the string "30" and any
            ''' arithmetic needs a conversion first.
            ''' </summary>
            Public Property QBPrevDays As String
                Get
                    Return GetV(Of String)("QBPrevDays")
                End Get
                Set(value As String)
                    Me("QBPrevDays") = value
                End Set
            End Property

            Public Property QIFFormat As String
                Get
                    Return GetV(Of String)("QIFFormat")
                End Get
                Set(value As String)
                    Me("QIFFormat") = value
                End Set
            End Property

            Public Property ShowAcctNbr As Boolean
                Get
                    Return GetV(Of Boolean)("ShowAcctNbr")
                End Get
                Set(value As Boolean)
                    Me("ShowAcctNbr") = value
                End Set
            End Property

            Public Property ShowClasses As Boolean
                Get
                    Return GetV(Of Boolean)("ShowClasses")
                End Get
                Set(value As Boolean)
                    Me("ShowClasses") = value
                End Set
            End Property

            Public Property ShowCustomers As Boolean
                Get
                    Return GetV(Of Boolean)("ShowCustomers")
                End Get
                Set(value As Boolean)
                    Me("ShowCustomers") = value
                End Set
            End Property

            Public Property UpdateMatched As String
                Get
                    Return GetV(Of String)("UpdateMatched")
                End Get
                Set(value As String)
                    Me("UpdateMatched") = value
                End Set
            End Property

            ''' <summary>
            ''' The B default makes this False on a new settings row until it is set.
            ''' </summary>
            Public Property UseVAT As Boolean
                Get
                    Return GetV(Of Boolean)("UseVAT")
                End Get
                Set(value As Boolean)
                    Me("UseVAT") = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Holds rows describing company files, tied to a configuration by ConfigID.
        ''' </summary>
        Public Class CompanyFilesDataTable
            Inherits TableBase(Of CompanyFilesRow)

            Public Sub New()
                ' Version and Year are text, so sorting or comparing them orders by characters:
                ' "10" comes before "9". ConfigID has no default and reads 0 until set.
                MyBase.New("CompanyFiles", "ConfigID:I,CompanyName,Description,FullFileName,Version,Year,Country")
            End Sub

            Public Function NewCompanyFilesRow() As CompanyFilesRow
                Return CType(NewRow(), CompanyFilesRow)
            End Function

            Public Sub AddCompanyFilesRow(row As CompanyFilesRow)
                Rows.Add(row)
            End Sub
        End Class

        ''' <summary>
        ''' Every column of the company files table has a read-write property here.
        ''' </summary>
        Public Class CompanyFilesRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public Property CompanyName As String
                Get
                    Return GetV(Of String)("CompanyName")
                End Get
                Set(value As String)
                    Me("CompanyName") = value
                End Set
            End Property

            Public Property ConfigID As Integer
                Get
                    Return GetV(Of Integer)("ConfigID")
                End Get
                Set(value As Integer)
                    Me("ConfigID") = value
                End Set
            End Property

            Public Property Country As String
                Get
                    Return GetV(Of String)("Country")
                End Get
                Set(value As String)
                    Me("Country") = value
                End Set
            End Property

            Public Property Description As String
                Get
                    Return GetV(Of String)("Description")
                End Get
                Set(value As String)
                    Me("Description") = value
                End Set
            End Property

            ''' <summary>
            ''' Text with a "" default, so a row whose file has not been chosen yet reads "" rather
            ''' than Nothing.
            ''' </summary>
            Public Property FullFileName As String
                Get
                    Return GetV(Of String)("FullFileName")
                End Get
                Set(value As String)
                    Me("FullFileName") = value
                End Set
            End Property

            Public Property Version As String
                Get
                    Return GetV(Of String)("Version")
                End Get
                Set(value As String)
                    Me("Version") = value
                End Set
            End Property

            Public Property Year As String
                Get
                    Return GetV(Of String)("Year")
                End Get
                Set(value As String)
                    Me("Year") = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Holds account rows with an auto-numbered ID. SubLevel and SortOrder are Integer columns
        ''' without defaults.
        ''' </summary>
        Public Class AccountsDataTable
            Inherits TableBase(Of AccountsRow)

            Public Sub New()
                ' ID auto-numbers from 1. SubLevel and SortOrder are DBNull until set, and read as
                ' 0 through the indexer only after conversion by the caller.
                MyBase.New("Accounts", "ID:A,AccountNumber,Name,FullName,AcctType,DisplayName,SubLevel:I,SortOrder:I")
            End Sub

            Public Function NewAccountsRow() As AccountsRow
                Return CType(NewRow(), AccountsRow)
            End Function

            Public Sub AddAccountsRow(row As AccountsRow)
                Rows.Add(row)
            End Sub

            Public Function AddAccountsRow(AccountNumber As String, Name As String, FullName As String, AcctType As String, DisplayName As String, SubLevel As Integer) As AccountsRow
                Return AddValues(Nothing, AccountNumber, Name, FullName, AcctType, DisplayName, SubLevel, Nothing)
            End Function
        End Class

        ''' <summary>
        ''' No typed properties, so cells are read and written through the indexer, for example
        ''' row("FullName").
        ''' </summary>
        Public Class AccountsRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
        End Class

        ''' <summary>
        ''' Holds class rows whose ID is text supplied by the caller rather than generated.
        ''' </summary>
        Public Class ClassesDataTable
            Inherits TableBase(Of ClassesRow)

            Public Sub New()
                ' Here ID has no type letter, so it is a String column with no auto number, unlike
                ' the Integer IDs of the account and bank tables.
                MyBase.New("Classes", "ID,Name,FullName,SubLevel:I,DisplayName")
            End Sub

            Public Function NewClassesRow() As ClassesRow
                Return CType(NewRow(), ClassesRow)
            End Function

            Public Sub AddClassesRow(row As ClassesRow)
                Rows.Add(row)
            End Sub

            ''' <summary>
            ''' All five columns are passed in spec order with ID first, so no slot is left to a
            ''' default.
            ''' </summary>
            Public Function AddClassesRow(ID As String, Name As String, FullName As String, SubLevel As Integer, DisplayName As String) As ClassesRow
                Return AddValues(ID, Name, FullName, SubLevel, DisplayName)
            End Function
        End Class

        Public Class ClassesRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
        End Class

        ''' <summary>
        ''' Holds name rows with no ID column; a row is told apart by its text fields.
        ''' </summary>
        Public Class OtherNamesDataTable
            Inherits TableBase(Of OtherNamesRow)

            Public Sub New()
                ' SubLevel is the only non-text column and starts as DBNull; the other four
                ' columns start as "".
                MyBase.New("OtherNames", "Name,DisplayName,AccountNumber,SubLevel:I,FullName")
            End Sub

            Public Function NewOtherNamesRow() As OtherNamesRow
                Return CType(NewRow(), OtherNamesRow)
            End Function

            Public Sub AddOtherNamesRow(row As OtherNamesRow)
                Rows.Add(row)
            End Sub

            ''' <summary>
            ''' The parameter order follows the spec, with AccountNumber before SubLevel and
            ''' FullName last, which differs from the order in the class and employee tables.
            ''' </summary>
            Public Function AddOtherNamesRow(Name As String, DisplayName As String, AccountNumber As String, SubLevel As Integer, FullName As String) As OtherNamesRow
                Return AddValues(Name, DisplayName, AccountNumber, SubLevel, FullName)
            End Function
        End Class

        Public Class OtherNamesRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
        End Class

        ''' <summary>
        ''' Holds employee rows keyed by a text ID supplied by the caller.
        ''' </summary>
        Public Class EmployeesDataTable
            Inherits TableBase(Of EmployeesRow)

            Public Sub New()
                ' ID is text and sits first, followed by the name fields. AccountNumber comes
                ' before SubLevel, which is the last column.
                MyBase.New("Employees", "ID,Name,FullName,DisplayName,AccountNumber,SubLevel:I")
            End Sub

            Public Function NewEmployeesRow() As EmployeesRow
                Return CType(NewRow(), EmployeesRow)
            End Function

            Public Sub AddEmployeesRow(row As EmployeesRow)
                Rows.Add(row)
            End Sub

            ''' <summary>
            ''' Passes all six values in spec order, so ID comes first and SubLevel last.
            ''' </summary>
            Public Function AddEmployeesRow(ID As String, Name As String, FullName As String, DisplayName As String, AccountNumber As String, SubLevel As Integer) As EmployeesRow
                Return AddValues(ID, Name, FullName, DisplayName, AccountNumber, SubLevel)
            End Function
        End Class

        Public Class EmployeesRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
        End Class

        ''' <summary>
        ''' Holds display rows for a combo list, where each row carries its own DataType, sort
        ''' position and optional balance and contact fields.
        ''' </summary>
        Public Class ComboDisplayDataTable
            Inherits TableBase(Of ComboDisplayRow)

            Public Sub New()
                ' Balance is the only column with a numeric default, 0. SubLevel and SortOrder are
                ' Integer columns that stay DBNull until set.
                MyBase.New("ComboDisplay", "DisplayName,FullName,DataType,SubLevel:I,SortOrder:I,Balance:M,ListID,AccountNumber,Company,Phone,EditSequence")
            End Sub

            Public Function NewComboDisplayRow() As ComboDisplayRow
                Return CType(NewRow(), ComboDisplayRow)
            End Function

            Public Sub AddComboDisplayRow(row As ComboDisplayRow)
                Rows.Add(row)
            End Sub

            ''' <summary>
            ''' Fills all eleven columns in spec order.
            ''' </summary>
            Public Function AddComboDisplayRow(DisplayName As String, FullName As String, DataType As String, SubLevel As Integer, SortOrder As Integer, Balance As Decimal, ListID As String, AccountNumber As String, Company As String, Phone As String, EditSequence As String) As ComboDisplayRow
                Return AddValues(DisplayName, FullName, DataType, SubLevel, SortOrder, Balance, ListID, AccountNumber, Company, Phone, EditSequence)
            End Function

            ''' <summary>
            ''' Passes Nothing for the last six columns. For example, AddComboDisplayRow("Bank",
            ''' "Bank", "Account", 0, 1) leaves Balance at 0 and ListID, AccountNumber, Company,
            ''' Phone and EditSequence at "".
            ''' </summary>
            Public Function AddComboDisplayRow(DisplayName As String, FullName As String, DataType As String, SubLevel As Integer, SortOrder As Integer) As ComboDisplayRow
                Return AddValues(DisplayName, FullName, DataType, SubLevel, SortOrder, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            End Function
        End Class

        Public Class ComboDisplayRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
        End Class

        ''' <summary>
        ''' Holds customer rows with billing address, contact fields and balances.
        ''' </summary>
        Public Class CustomersDataTable
            Inherits TableBase(Of CustomersRow)

            Public Sub New()
                ' Balance is a Decimal that starts at 0, while TotalBalance is a text column that
                ' starts as "", so the two balances are stored differently.
                MyBase.New("Customers", "Name,FullName,DisplayName,SubLevel:I,AccountNumber,BillAddr1,BillAddr2,BillCity,BillState,BillPostalCode,Country,Company,Email,Phone,Balance:M,TotalBalance,DataExtensions")
            End Sub

            Public Function NewCustomersRow() As CustomersRow
                Return CType(NewRow(), CustomersRow)
            End Function

            ''' <summary>
            ''' This is the only way to add a customer row, since the table has no positional
            ''' overload; fill the row from NewCustomersRow first.
            ''' </summary>
            Public Sub AddCustomersRow(row As CustomersRow)
                Rows.Add(row)
            End Sub
        End Class

        ''' <summary>
        ''' Company, Email and Phone are read-only here and can only be written through the indexer.
        ''' </summary>
        Public Class CustomersRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public Property AccountNumber As String
                Get
                    Return GetV(Of String)("AccountNumber")
                End Get
                Set(value As String)
                    Me("AccountNumber") = value
                End Set
            End Property

            ''' <summary>
            ''' Reads 0 on a new row because of the M default.
            ''' </summary>
            Public Property Balance As Decimal
                Get
                    Return GetV(Of Decimal)("Balance")
                End Get
                Set(value As Decimal)
                    Me("Balance") = value
                End Set
            End Property

            Public Property BillAddr1 As String
                Get
                    Return GetV(Of String)("BillAddr1")
                End Get
                Set(value As String)
                    Me("BillAddr1") = value
                End Set
            End Property

            Public Property BillAddr2 As String
                Get
                    Return GetV(Of String)("BillAddr2")
                End Get
                Set(value As String)
                    Me("BillAddr2") = value
                End Set
            End Property

            Public Property BillCity As String
                Get
                    Return GetV(Of String)("BillCity")
                End Get
                Set(value As String)
                    Me("BillCity") = value
                End Set
            End Property

            Public Property BillPostalCode As String
                Get
                    Return GetV(Of String)("BillPostalCode")
                End Get
                Set(value As String)
                    Me("BillPostalCode") = value
                End Set
            End Property

            Public Property BillState As String
                Get
                    Return GetV(Of String)("BillState")
                End Get
                Set(value As String)
                    Me("BillState") = value
                End Set
            End Property

            Public ReadOnly Property Company As String
                Get
                    Return GetV(Of String)("Company")
                End Get
            End Property

            Public Property Country As String
                Get
                    Return GetV(Of String)("Country")
                End Get
                Set(value As String)
                    Me("Country") = value
                End Set
            End Property

            Public Property DataExtensions As String
                Get
                    Return GetV(Of String)("DataExtensions")
                End Get
                Set(value As String)
                    Me("DataExtensions") = value
                End Set
            End Property

            Public Property DisplayName As String
                Get
                    Return GetV(Of String)("DisplayName")
                End Get
                Set(value As String)
                    Me("DisplayName") = value
                End Set
            End Property

            Public ReadOnly Property Email As String
                Get
                    Return GetV(Of String)("Email")
                End Get
            End Property

            Public Property FullName As String
                Get
                    Return GetV(Of String)("FullName")
                End Get
                Set(value As String)
                    Me("FullName") = value
                End Set
            End Property

            Public Property Name As String
                Get
                    Return GetV(Of String)("Name")
                End Get
                Set(value As String)
                    Me("Name") = value
                End Set
            End Property

            Public ReadOnly Property Phone As String
                Get
                    Return GetV(Of String)("Phone")
                End Get
            End Property

            Public Property SubLevel As Integer
                Get
                    Return GetV(Of Integer)("SubLevel")
                End Get
                Set(value As Integer)
                    Me("SubLevel") = value
                End Set
            End Property

            ''' <summary>
            ''' Stored as text even though Balance is numeric, so a value such as "12.50" is not
            ''' summed or compared as a number by the table.
            ''' </summary>
            Public Property TotalBalance As String
                Get
                    Return GetV(Of String)("TotalBalance")
                End Get
                Set(value As String)
                    Me("TotalBalance") = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Holds vendor rows with contact, billing address, payment and bank details.
        ''' </summary>
        Public Class VendorsDataTable
            Inherits TableBase(Of VendorsRow)

            Public Sub New()
                ' Defines 27 text columns plus the Integer SubLevel. Both PrefillAccountRef and
                ' PrefillAccount exist as separate columns.
                MyBase.New("Vendors", "Name,FullName,DisplayName,SubLevel:I,AccountNumber,Company,Email,Phone,BillAddr1,BillAddr2,BillCity,BillState,BillPostalCode,Country,PrefillAccountRef,EditSequence,ListID,PrefillAccount,Currency,BillPayment,PaymentType,VendorType,BankName,BankAccountNumber,RoutingNumber,AccountType,PaymentInstructions")
            End Sub

            Public Function NewVendorsRow() As VendorsRow
                Return CType(NewRow(), VendorsRow)
            End Function

            Public Sub AddVendorsRow(row As VendorsRow)
                Rows.Add(row)
            End Sub

            ''' <summary>
            ''' Covers the first 15 columns, up to PrefillAccountRef. The twelve Nothing entries
            ''' leave EditSequence through PaymentInstructions at "".
            ''' </summary>
            Public Function AddVendorsRow(Name As String, FullName As String, DisplayName As String, SubLevel As Integer, AccountNumber As String, Company As String, Email As String, Phone As String, BillAddr1 As String, BillAddr2 As String, BillCity As String, BillState As String, BillPostalCode As String, Country As String, PrefillAccountRef As String) As VendorsRow
                Return AddValues(Name, FullName, DisplayName, SubLevel, AccountNumber, Company, Email, Phone, BillAddr1, BillAddr2, BillCity, BillState, BillPostalCode, Country, PrefillAccountRef, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            End Function
        End Class

        ''' <summary>
        ''' PrefillAccountRef and PrefillAccount have no property here and are reached only through
        ''' the indexer.
        ''' </summary>
        Public Class VendorsRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public Property AccountNumber As String
                Get
                    Return GetV(Of String)("AccountNumber")
                End Get
                Set(value As String)
                    Me("AccountNumber") = value
                End Set
            End Property

            ''' <summary>
            ''' AccountType, BankAccountNumber, BankName, BillPayment, PaymentInstructions and
            ''' RoutingNumber are read-only and are not parameters of AddVendorsRow. They are
            ''' written only through the indexer or when the table is loaded.
            ''' </summary>
            Public ReadOnly Property AccountType As String
                Get
                    Return GetV(Of String)("AccountType")
                End Get
            End Property

            Public ReadOnly Property BankAccountNumber As String
                Get
                    Return GetV(Of String)("BankAccountNumber")
                End Get
            End Property

            Public ReadOnly Property BankName As String
                Get
                    Return GetV(Of String)("BankName")
                End Get
            End Property

            Public Property BillAddr1 As String
                Get
                    Return GetV(Of String)("BillAddr1")
                End Get
                Set(value As String)
                    Me("BillAddr1") = value
                End Set
            End Property

            Public Property BillAddr2 As String
                Get
                    Return GetV(Of String)("BillAddr2")
                End Get
                Set(value As String)
                    Me("BillAddr2") = value
                End Set
            End Property

            Public Property BillCity As String
                Get
                    Return GetV(Of String)("BillCity")
                End Get
                Set(value As String)
                    Me("BillCity") = value
                End Set
            End Property

            Public ReadOnly Property BillPayment As String
                Get
                    Return GetV(Of String)("BillPayment")
                End Get
            End Property

            Public Property BillPostalCode As String
                Get
                    Return GetV(Of String)("BillPostalCode")
                End Get
                Set(value As String)
                    Me("BillPostalCode") = value
                End Set
            End Property

            Public Property BillState As String
                Get
                    Return GetV(Of String)("BillState")
                End Get
                Set(value As String)
                    Me("BillState") = value
                End Set
            End Property

            Public Property Company As String
                Get
                    Return GetV(Of String)("Company")
                End Get
                Set(value As String)
                    Me("Company") = value
                End Set
            End Property

            Public Property Country As String
                Get
                    Return GetV(Of String)("Country")
                End Get
                Set(value As String)
                    Me("Country") = value
                End Set
            End Property

            Public Property Currency As String
                Get
                    Return GetV(Of String)("Currency")
                End Get
                Set(value As String)
                    Me("Currency") = value
                End Set
            End Property

            Public Property DisplayName As String
                Get
                    Return GetV(Of String)("DisplayName")
                End Get
                Set(value As String)
                    Me("DisplayName") = value
                End Set
            End Property

            ''' <summary>
            ''' Text that starts as ""; the positional add leaves it at that default.
            ''' </summary>
            Public Property EditSequence As String
                Get
                    Return GetV(Of String)("EditSequence")
                End Get
                Set(value As String)
                    Me("EditSequence") = value
                End Set
            End Property

            Public Property Email As String
                Get
                    Return GetV(Of String)("Email")
                End Get
                Set(value As String)
                    Me("Email") = value
                End Set
            End Property

            Public Property FullName As String
                Get
                    Return GetV(Of String)("FullName")
                End Get
                Set(value As String)
                    Me("FullName") = value
                End Set
            End Property

            ''' <summary>
            ''' ListID is also left at "" by the positional add and must be assigned afterwards if
            ''' needed.
            ''' </summary>
            Public Property ListID As String
                Get
                    Return GetV(Of String)("ListID")
                End Get
                Set(value As String)
                    Me("ListID") = value
                End Set
            End Property

            Public Property Name As String
                Get
                    Return GetV(Of String)("Name")
                End Get
                Set(value As String)
                    Me("Name") = value
                End Set
            End Property

            Public ReadOnly Property PaymentInstructions As String
                Get
                    Return GetV(Of String)("PaymentInstructions")
                End Get
            End Property

            Public Property PaymentType As String
                Get
                    Return GetV(Of String)("PaymentType")
                End Get
                Set(value As String)
                    Me("PaymentType") = value
                End Set
            End Property

            Public Property Phone As String
                Get
                    Return GetV(Of String)("Phone")
                End Get
                Set(value As String)
                    Me("Phone") = value
                End Set
            End Property

            Public ReadOnly Property RoutingNumber As String
                Get
                    Return GetV(Of String)("RoutingNumber")
                End Get
            End Property

            Public Property SubLevel As Integer
                Get
                    Return GetV(Of Integer)("SubLevel")
                End Get
                Set(value As Integer)
                    Me("SubLevel") = value
                End Set
            End Property

            Public Property VendorType As String
                Get
                    Return GetV(Of String)("VendorType")
                End Get
                Set(value As String)
                    Me("VendorType") = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Holds bill rows with amounts, accounts, vendor and dates.
        ''' </summary>
        Public Class BillsDataTable
            Inherits TableBase(Of BillsRow)

            Public Sub New()
                ' Amount starts at 0 and IsPaid at False. DateAdd and DateDue have no default and
                ' stay DBNull until set.
                MyBase.New("Bills", "TxnID,RefNo,Amount:M,ExpAccount,Memo,Vendor,SalesTaxRef,Terms,BillClass,IsPaid:B,ExpenseList,APAccount,ItemList,Status,StatusMsg,DateAdd:D,DateDue:D")
            End Sub

            Public Function NewBillsRow() As BillsRow
                Return CType(NewRow(), BillsRow)
            End Function

            Public Sub AddBillsRow(row As BillsRow)
                Rows.Add(row)
            End Sub

            ''' <summary>
            ''' Passes all 17 columns in spec order, so every bill column is set when the row is
            ''' added.
            ''' </summary>
            Public Function AddBillsRow(TxnID As String, RefNo As String, Amount As Decimal, ExpAccount As String, Memo As String, Vendor As String, SalesTaxRef As String, Terms As String, BillClass As String, IsPaid As Boolean, ExpenseList As String, APAccount As String, ItemList As String, Status As String, StatusMsg As String, DateAdd As Date, DateDue As Date) As BillsRow
                Return AddValues(TxnID, RefNo, Amount, ExpAccount, Memo, Vendor, SalesTaxRef, Terms, BillClass, IsPaid, ExpenseList, APAccount, ItemList, Status, StatusMsg, DateAdd, DateDue)
            End Function
        End Class

        ''' <summary>
        ''' Only Memo, Status and StatusMsg are writable here. TxnID, IsPaid and ItemList have no
        ''' property and are reached through the indexer.
        ''' </summary>
        Public Class BillsRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property APAccount As String
                Get
                    Return GetV(Of String)("APAccount")
                End Get
            End Property

            Public ReadOnly Property Amount As Decimal
                Get
                    Return GetV(Of Decimal)("Amount")
                End Get
            End Property

            Public ReadOnly Property BillClass As String
                Get
                    Return GetV(Of String)("BillClass")
                End Get
            End Property

            ''' <summary>
            ''' A DBNull date reads as the default Date, year 1, so an unset date is not told apart
            ''' from that value.
            ''' </summary>
            Public ReadOnly Property DateAdd As Date
                Get
                    Return GetV(Of Date)("DateAdd")
                End Get
            End Property

            Public ReadOnly Property DateDue As Date
                Get
                    Return GetV(Of Date)("DateDue")
                End Get
            End Property

            Public ReadOnly Property ExpAccount As String
                Get
                    Return GetV(Of String)("ExpAccount")
                End Get
            End Property

            Public ReadOnly Property ExpenseList As String
                Get
                    Return GetV(Of String)("ExpenseList")
                End Get
            End Property

            Public Property Memo As String
                Get
                    Return GetV(Of String)("Memo")
                End Get
                Set(value As String)
                    Me("Memo") = value
                End Set
            End Property

            Public ReadOnly Property RefNo As String
                Get
                    Return GetV(Of String)("RefNo")
                End Get
            End Property

            Public ReadOnly Property SalesTaxRef As String
                Get
                    Return GetV(Of String)("SalesTaxRef")
                End Get
            End Property

            ''' <summary>
            ''' Status and StatusMsg stay writable after the row is added, so results can be
            ''' recorded on rows that are already in the table.
            ''' </summary>
            Public Property Status As String
                Get
                    Return GetV(Of String)("Status")
                End Get
                Set(value As String)
                    Me("Status") = value
                End Set
            End Property

            Public Property StatusMsg As String
                Get
                    Return GetV(Of String)("StatusMsg")
                End Get
                Set(value As String)
                    Me("StatusMsg") = value
                End Set
            End Property

            Public ReadOnly Property Terms As String
                Get
                    Return GetV(Of String)("Terms")
                End Get
            End Property

            Public ReadOnly Property Vendor As String
                Get
                    Return GetV(Of String)("Vendor")
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Holds invoice rows with customer, amounts, dates and flags.
        ''' </summary>
        Public Class InvoiceDataTable
            Inherits TableBase(Of InvoiceRow)

            Public Sub New()
                ' TxnDate has no type letter, so it is text, while DueDate is a Date. AppliedAmt,
                ' DueAmt and OrigAmt start at 0, and IsPending and IsToBePrinted start at False.
                MyBase.New("Invoice", "Customer,DueDate:D,AppliedAmt:M,RefNumber,PONumber,TxnDate,ARAccount,TxnID,ClassRef,CustomerRef,Status,StatusMsg,Memo,IsPending:B,IsToBePrinted:B,SalesTaxRef,ShipMethod,DueAmt:M,OrigAmt:M,PaymentMethod,InvoiceType")
            End Sub

            Public Function NewInvoiceRow() As InvoiceRow
                Return CType(NewRow(), InvoiceRow)
            End Function

            Public Sub AddInvoiceRow(row As InvoiceRow)
                Rows.Add(row)
            End Sub

            ''' <summary>
            ''' Passes all 21 columns in spec order. TxnDate is taken as a String to match its text
            ''' column.
            ''' </summary>
            Public Function AddInvoiceRow(Customer As String, DueDate As Date, AppliedAmt As Decimal, RefNumber As String, PONumber As String, TxnDate As String, ARAccount As String, TxnID As String, ClassRef As String, CustomerRef As String, Status As String, StatusMsg As String, Memo As String, IsPending As Boolean, IsToBePrinted As Boolean, SalesTaxRef As String, ShipMethod As String, DueAmt As Decimal, OrigAmt As Decimal, PaymentMethod As String, InvoiceType As String) As InvoiceRow
                Return AddValues(Customer, DueDate, AppliedAmt, RefNumber, PONumber, TxnDate, ARAccount, TxnID, ClassRef, CustomerRef, Status, StatusMsg, Memo, IsPending, IsToBePrinted, SalesTaxRef, ShipMethod, DueAmt, OrigAmt, PaymentMethod, InvoiceType)
            End Function
        End Class

        ''' <summary>
        ''' IsPending, IsToBePrinted and InvoiceType have no property here, and PaymentMethod and
        ''' SalesTaxRef are read-only.
        ''' </summary>
        Public Class InvoiceRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public Property ARAccount As String
                Get
                    Return GetV(Of String)("ARAccount")
                End Get
                Set(value As String)
                    Me("ARAccount") = value
                End Set
            End Property

            Public Property AppliedAmt As Decimal
                Get
                    Return GetV(Of Decimal)("AppliedAmt")
                End Get
                Set(value As Decimal)
                    Me("AppliedAmt") = value
                End Set
            End Property

            Public Property ClassRef As String
                Get
                    Return GetV(Of String)("ClassRef")
                End Get
                Set(value As String)
                    Me("ClassRef") = value
                End Set
            End Property

            Public Property Customer As String
                Get
                    Return GetV(Of String)("Customer")
                End Get
                Set(value As String)
                    Me("Customer") = value
                End Set
            End Property

            Public Property CustomerRef As String
                Get
                    Return GetV(Of String)("CustomerRef")
                End Get
                Set(value As String)
                    Me("CustomerRef") = value
                End Set
            End Property

            ''' <summary>
            ''' M default, so a new invoice reads 0 here until an amount is assigned.
            ''' </summary>
            Public Property DueAmt As Decimal
                Get
                    Return GetV(Of Decimal)("DueAmt")
                End Get
                Set(value As Decimal)
                    Me("DueAmt") = value
                End Set
            End Property

            Public Property DueDate As Date
                Get
                    Return GetV(Of Date)("DueDate")
                End Get
                Set(value As Date)
                    Me("DueDate") = value
                End Set
            End Property

            Public Property Memo As String
                Get
                    Return GetV(Of String)("Memo")
                End Get
                Set(value As String)
                    Me("Memo") = value
                End Set
            End Property

            Public Property OrigAmt As Decimal
                Get
                    Return GetV(Of Decimal)("OrigAmt")
                End Get
                Set(value As Decimal)
                    Me("OrigAmt") = value
                End Set
            End Property

            Public Property PONumber As String
                Get
                    Return GetV(Of String)("PONumber")
                End Get
                Set(value As String)
                    Me("PONumber") = value
                End Set
            End Property

            Public ReadOnly Property PaymentMethod As String
                Get
                    Return GetV(Of String)("PaymentMethod")
                End Get
            End Property

            Public Property RefNumber As String
                Get
                    Return GetV(Of String)("RefNumber")
                End Get
                Set(value As String)
                    Me("RefNumber") = value
                End Set
            End Property

            Public ReadOnly Property SalesTaxRef As String
                Get
                    Return GetV(Of String)("SalesTaxRef")
                End Get
            End Property

            Public Property ShipMethod As String
                Get
                    Return GetV(Of String)("ShipMethod")
                End Get
                Set(value As String)
                    Me("ShipMethod") = value
                End Set
            End Property

            Public Property Status As String
                Get
                    Return GetV(Of String)("Status")
                End Get
                Set(value As String)
                    Me("Status") = value
                End Set
            End Property

            Public Property StatusMsg As String
                Get
                    Return GetV(Of String)("StatusMsg")
                End Get
                Set(value As String)
                    Me("StatusMsg") = value
                End Set
            End Property

            ''' <summary>
            ''' Text, not Date, so the value is kept exactly as given and is never parsed by the
            ''' table.
            ''' </summary>
            Public Property TxnDate As String
                Get
                    Return GetV(Of String)("TxnDate")
                End Get
                Set(value As String)
                    Me("TxnDate") = value
                End Set
            End Property

            Public Property TxnID As String
                Get
                    Return GetV(Of String)("TxnID")
                End Get
                Set(value As String)
                    Me("TxnID") = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Holds journal entry headers; their lines are kept in a separate table.
        ''' </summary>
        Public Class JournalEntryDataTable
            Inherits TableBase(Of JournalEntryRow)

            Public Sub New()
                ' TxnDate is a Date with no default, and IsAdjustment starts at False.
                MyBase.New("JournalEntry", "TxnID,EntityRef,TxnDate:D,RefNumber,Memo,IsAdjustment:B")
            End Sub

            Public Function NewJournalEntryRow() As JournalEntryRow
                Return CType(NewRow(), JournalEntryRow)
            End Function

            Public Sub AddJournalEntryRow(row As JournalEntryRow)
                Rows.Add(row)
            End Sub

            ''' <summary>
            ''' Passes all six columns in spec order.
            ''' </summary>
            Public Function AddJournalEntryRow(TxnID As String, EntityRef As String, TxnDate As Date, RefNumber As String, Memo As String, IsAdjustment As Boolean) As JournalEntryRow
                Return AddValues(TxnID, EntityRef, TxnDate, RefNumber, Memo, IsAdjustment)
            End Function
        End Class

        ''' <summary>
        ''' TxnID and EntityRef have no property here and are reached through the indexer.
        ''' </summary>
        Public Class JournalEntryRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property IsAdjustment As Boolean
                Get
                    Return GetV(Of Boolean)("IsAdjustment")
                End Get
            End Property

            Public Property Memo As String
                Get
                    Return GetV(Of String)("Memo")
                End Get
                Set(value As String)
                    Me("Memo") = value
                End Set
            End Property

            Public Property RefNumber As String
                Get
                    Return GetV(Of String)("RefNumber")
                End Get
                Set(value As String)
                    Me("RefNumber") = value
                End Set
            End Property

            ''' <summary>
            ''' Reads the default Date while unset, because a D column has no default.
            ''' </summary>
            Public Property TxnDate As Date
                Get
                    Return GetV(Of Date)("TxnDate")
                End Get
                Set(value As Date)
                    Me("TxnDate") = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Holds journal lines, each with an account and separate debit and credit amounts.
        ''' </summary>
        Public Class JournalLineDataTable
            Inherits TableBase(Of JournalLineRow)

            Public Sub New()
                ' DebitAmount and CreditAmount are separate Decimal columns that both start at 0,
                ' and Billable starts at False.
                MyBase.New("JournalLine", "AccountRef,DebitAmount:M,CreditAmount:M,Memo,EntityRef,ClassRef,CustomerRef,Billable:B")
            End Sub

            Public Function NewJournalLineRow() As JournalLineRow
                Return CType(NewRow(), JournalLineRow)
            End Function

            Public Sub AddJournalLineRow(row As JournalLineRow)
                Rows.Add(row)
            End Sub
        End Class

        ''' <summary>
        ''' Every column has a property, but EntityRef is read-only.
        ''' </summary>
        Public Class JournalLineRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public Property AccountRef As String
                Get
                    Return GetV(Of String)("AccountRef")
                End Get
                Set(value As String)
                    Me("AccountRef") = value
                End Set
            End Property

            Public Property Billable As Boolean
                Get
                    Return GetV(Of Boolean)("Billable")
                End Get
                Set(value As Boolean)
                    Me("Billable") = value
                End Set
            End Property

            Public Property ClassRef As String
                Get
                    Return GetV(Of String)("ClassRef")
                End Get
                Set(value As String)
                    Me("ClassRef") = value
                End Set
            End Property

            Public Property CreditAmount As Decimal
                Get
                    Return GetV(Of Decimal)("CreditAmount")
                End Get
                Set(value As Decimal)
                    Me("CreditAmount") = value
                End Set
            End Property

            Public Property CustomerRef As String
                Get
                    Return GetV(Of String)("CustomerRef")
                End Get
                Set(value As String)
                    Me("CustomerRef") = value
                End Set
            End Property

            ''' <summary>
            ''' Starts at 0, as CreditAmount does, so a line that sets only one side reads 0 on the
            ''' other.
            ''' </summary>
            Public Property DebitAmount As Decimal
                Get
                    Return GetV(Of Decimal)("DebitAmount")
                End Get
                Set(value As Decimal)
                    Me("DebitAmount") = value
                End Set
            End Property

            ''' <summary>
            ''' Read-only, so it is written only through the indexer.
            ''' </summary>
            Public ReadOnly Property EntityRef As String
                Get
                    Return GetV(Of String)("EntityRef")
                End Get
            End Property

            Public Property Memo As String
                Get
                    Return GetV(Of String)("Memo")
                End Get
                Set(value As String)
                    Me("Memo") = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Holds item lines with amount and quantity.
        ''' </summary>
        Public Class ItemLineDataTable
            Inherits TableBase(Of ItemLineRow)

            Public Sub New()
                ' Quantity is Decimal, so fractional quantities are kept. Both Amount and Quantity
                ' start at 0.
                MyBase.New("ItemLine", "ItemRef,Amount:M,AccountRef,SalesTaxRef,Desc,Quantity:M")
            End Sub

            Public Function NewItemLineRow() As ItemLineRow
                Return CType(NewRow(), ItemLineRow)
            End Function

            Public Sub AddItemLineRow(row As ItemLineRow)
                Rows.Add(row)
            End Sub
        End Class

        ''' <summary>
        ''' Every property here is read-only, so item lines are filled through the indexer before or
        ''' after they are added.
        ''' </summary>
        Public Class ItemLineRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property AccountRef As String
                Get
                    Return GetV(Of String)("AccountRef")
                End Get
            End Property

            Public ReadOnly Property Amount As Decimal
                Get
                    Return GetV(Of Decimal)("Amount")
                End Get
            End Property

            Public ReadOnly Property Desc As String
                Get
                    Return GetV(Of String)("Desc")
                End Get
            End Property

            Public ReadOnly Property ItemRef As String
                Get
                    Return GetV(Of String)("ItemRef")
                End Get
            End Property

            ''' <summary>
            ''' Reads 0 on a new row because of the M default.
            ''' </summary>
            Public ReadOnly Property Quantity As Decimal
                Get
                    Return GetV(Of Decimal)("Quantity")
                End Get
            End Property

            Public ReadOnly Property SalesTaxRef As String
                Get
                    Return GetV(Of String)("SalesTaxRef")
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Holds expense lines with account, customer, class and amount.
        ''' </summary>
        Public Class ExpenseLineDataTable
            Inherits TableBase(Of ExpenseLineRow)

            Public Sub New()
                ' Amount starts at 0 and Billable starts at False; the other columns start as "".
                MyBase.New("ExpenseLine", "AccountRef,CustomerRef,Billable:B,Memo,ClassRef,Amount:M")
            End Sub

            Public Function NewExpenseLineRow() As ExpenseLineRow
                Return CType(NewRow(), ExpenseLineRow)
            End Function

            Public Sub AddExpenseLineRow(row As ExpenseLineRow)
                Rows.Add(row)
            End Sub
        End Class

        ''' <summary>
        ''' Only Memo has a setter here; the other columns are written through the indexer.
        ''' </summary>
        Public Class ExpenseLineRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property AccountRef As String
                Get
                    Return GetV(Of String)("AccountRef")
                End Get
            End Property

            Public ReadOnly Property Amount As Decimal
                Get
                    Return GetV(Of Decimal)("Amount")
                End Get
            End Property

            Public ReadOnly Property Billable As Boolean
                Get
                    Return GetV(Of Boolean)("Billable")
                End Get
            End Property

            Public ReadOnly Property ClassRef As String
                Get
                    Return GetV(Of String)("ClassRef")
                End Get
            End Property

            Public ReadOnly Property CustomerRef As String
                Get
                    Return GetV(Of String)("CustomerRef")
                End Get
            End Property

            Public Property Memo As String
                Get
                    Return GetV(Of String)("Memo")
                End Get
                Set(value As String)
                    Me("Memo") = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Holds typed address rows with a text AddrType and three address lines.
        ''' </summary>
        Public Class AddressDataTable
            Inherits TableBase(Of AddressRow)

            Public Sub New()
                ' Every column is text starting as "", including AddrType, which says what kind of
                ' address a row holds.
                MyBase.New("Address", "AddrType,Addr1,Addr2,Addr3,City,State,PostalCode,Country")
            End Sub

            Public Function NewAddressRow() As AddressRow
                Return CType(NewRow(), AddressRow)
            End Function

            Public Sub AddAddressRow(row As AddressRow)
                Rows.Add(row)
            End Sub
        End Class

        ''' <summary>
        ''' No typed properties, so cells such as row("Addr3") are read through the indexer.
        ''' </summary>
        Public Class AddressRow
            Inherits RowBase

            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
        End Class
    End Class

End Namespace
