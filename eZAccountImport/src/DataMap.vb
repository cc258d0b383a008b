Imports System.IO

' EVRETIX.DataMap: the configuration groups (one per company file) and each group's aliases, kept as
' data-map files in the shared data folder, and the matching of import rows against the aliases.
Namespace Global.EVRETIX.DataMap

    Public Class DataMap
        Inherits DataSet

        ''' <summary>The configuration groups: one per company file.</summary>
        Public Class DMGroupsDataTable
            Inherits DataTable

            Public Sub New()
                MyBase.New("DMGroups")
                Columns.Add("GroupID", GetType(Integer))
                Columns.Add("DisplayName", GetType(String))
                Columns.Add("Active", GetType(Boolean)).DefaultValue = True
                PrimaryKey = {Columns("GroupID")}
            End Sub

            Public ReadOnly Property Count As Integer
                Get
                    Return Rows.Count
                End Get
            End Property
        End Class

        ''' <summary>The aliases: text to look for in an import row (MatchField, Memo when blank) and
        ''' the payee, account, class and customer to give the row. MatchType is Contains, Exact or
        ''' StartsWith; BankAcct, TranType and Amount, when set, limit the alias to such rows.</summary>
        Public Class DataMapsDataTable
            Inherits DataTable

            Public Shared ReadOnly ColumnNames As String() = {"Memo", "Payee", "Account", "TranClass", "CustomerJob", "MatchType",
                "MatchField", "BankAcct", "TranType", "Amount", "Notes"}

            Public Sub New()
                MyBase.New("DataMaps")
                For Each c As String In ColumnNames
                    Columns.Add(c, GetType(String)).DefaultValue = ""
                Next
            End Sub

            Public Function AddDataMapsRow(ByVal memo As String, ByVal payee As String, ByVal account As String, ByVal tranClass As String,
                                           ByVal customerJob As String, ByVal matchType As String, ByVal matchField As String, ByVal bankAcct As String,
                                           ByVal tranType As String, ByVal amount As String, ByVal notes As String) As DataRow
                Return Rows.Add(memo, payee, account, tranClass, customerJob, matchType, matchField, bankAcct, tranType, amount, notes)
            End Function
        End Class
    End Class

    Public Class DataMapper
        Private ReadOnly _Folder As String
        Private ReadOnly _SoftwareKey As String
        Private _GroupID As String = "0"

        Public DataMapFile_TB As New DataMap.DMGroupsDataTable
        Public DataMap_TB As New DataMap.DataMapsDataTable

        ''' <summary>Reads the groups file and the aliases of group 0 from the DataMaps folder of the shared data path.</summary>
        Public Sub New(ByVal sharedDataPath As String, ByVal softwareKey As String)
            _Folder = Path.Combine(sharedDataPath, "DataMaps")
            _SoftwareKey = softwareKey
            If File.Exists(GroupsFile) Then DataMapFile_TB.ReadXml(GroupsFile)
            ReadDataMapFile(_GroupID)
        End Sub

        Private ReadOnly Property GroupsFile As String
            Get
                Return Path.Combine(_Folder, "DataMapFiles.xml")
            End Get
        End Property

        Private Function MapFile(ByVal groupId As String) As String
            Return Path.Combine(_Folder, "DataMap_" & groupId & ".xml")
        End Function

        ''' <summary>Makes the group's aliases the current ones.</summary>
        Public Sub ReadDataMapFile(ByVal groupId As String)
            _GroupID = groupId
            DataMap_TB.Clear()
            If File.Exists(MapFile(groupId)) Then DataMap_TB.ReadXml(MapFile(groupId))
            DataMap_TB.AcceptChanges()
        End Sub

        Public Sub SaveDataMap()
            Directory.CreateDirectory(_Folder)
            DataMap_TB.WriteXml(MapFile(_GroupID), XmlWriteMode.WriteSchema)
            DataMap_TB.AcceptChanges()
        End Sub

        Public Sub SaveDataMapFile()
            Directory.CreateDirectory(_Folder)
            DataMapFile_TB.WriteXml(GroupsFile, XmlWriteMode.WriteSchema)
            DataMapFile_TB.AcceptChanges()
        End Sub

        ''' <summary>Names the group of a configuration, adding the group when it is new.</summary>
        Public Sub UpdateDescription(ByVal configId As Integer, ByVal description As String)
            Dim row As DataRow = DataMapFile_TB.Rows.Find(configId)
            If row Is Nothing Then
                DataMapFile_TB.Rows.Add(configId, description, True)
            Else
                row("DisplayName") = description
            End If
            SaveDataMapFile()
        End Sub

        ''' <summary>Gives each row the payee, account, class and customer of the first alias that fits
        ''' it, then fills what is still blank from the defaults: the expense account for amounts below
        ''' zero, the income account otherwise, and the class only when classes are shown.</summary>
        Public Sub MatchTransactions(ByRef transactions As VelvoTix.CommonClasses.CommonTables.BankTransactionsDataTable,
                                     ByVal defPayee As String, ByVal defAccount As String, ByVal defIncAccount As String,
                                     ByVal defClass As String, ByVal showClasses As Boolean)
            For Each row As DataRow In transactions.Rows
                Dim amount As Decimal = CDec(If(IsDBNull(row("Amount")), 0D, row("Amount")))
                For Each dm As DataRow In DataMap_TB.Rows
                    If Not Fits(dm, row, amount) Then Continue For
                    SetIfGiven(row, "Payee", dm("Payee"))
                    SetIfGiven(row, "Account", dm("Account"))
                    If showClasses Then SetIfGiven(row, "TranClass", dm("TranClass"))
                    SetIfGiven(row, "CustomerJob", dm("CustomerJob"))
                    Exit For
                Next
                If IsBlank(row("Payee")) Then SetIfGiven(row, "Payee", defPayee)
                If IsBlank(row("Account")) Then SetIfGiven(row, "Account", If(amount < 0, defAccount, defIncAccount))
                If showClasses AndAlso IsBlank(row("TranClass")) Then SetIfGiven(row, "TranClass", defClass)
            Next
        End Sub

        Private Shared Function Fits(ByVal dm As DataRow, ByVal row As DataRow, ByVal amount As Decimal) As Boolean
            Dim pattern As String = dm("Memo").ToString()
            Dim field As String = If(IsBlank(dm("MatchField")), "Memo", dm("MatchField").ToString())
            If pattern.Length = 0 OrElse Not row.Table.Columns.Contains(field) Then Return False
            If Not IsBlank(dm("BankAcct")) AndAlso Not String.Equals(dm("BankAcct").ToString(), row("BankAcct").ToString(), StringComparison.OrdinalIgnoreCase) Then Return False
            If Not IsBlank(dm("TranType")) AndAlso Not String.Equals(dm("TranType").ToString(), row("TranType").ToString(), StringComparison.OrdinalIgnoreCase) Then Return False
            Dim want As Decimal
            If Decimal.TryParse(dm("Amount").ToString(), want) AndAlso want <> amount Then Return False
            Dim text As String = row(field).ToString().Trim()
            Select Case dm("MatchType").ToString()
                Case "Exact"
                    Return String.Equals(text, pattern, StringComparison.OrdinalIgnoreCase)
                Case "StartsWith"
                    Return text.StartsWith(pattern, StringComparison.OrdinalIgnoreCase)
                Case Else
                    Return text.IndexOf(pattern, StringComparison.OrdinalIgnoreCase) >= 0
            End Select
        End Function

        Private Shared Function IsBlank(ByVal value As Object) As Boolean
            Return IsDBNull(value) OrElse value Is Nothing OrElse value.ToString().Length = 0
        End Function

        Private Shared Sub SetIfGiven(ByVal row As DataRow, ByVal column As String, ByVal value As Object)
            If Not IsBlank(value) AndAlso row.Table.Columns.Contains(column) Then row(column) = value
        End Sub
    End Class

    ''' <summary>Lists the current aliases for editing; closing it saves them.</summary>
    Public Class DataMapperForm
        Inherits Form

        Private ReadOnly _Mapper As DataMapper

        Public Sub New(ByVal mapper As DataMapper)
            _Mapper = mapper
            Text = "Aliases"
            Size = New Size(800, 400)
            Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .DataSource = mapper.DataMap_TB})
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            _Mapper.SaveDataMap()
            MyBase.OnFormClosed(e)
        End Sub
    End Class

End Namespace
