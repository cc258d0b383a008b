' Fetches items, vendors, classes, unpaid bills and vendor credits from QB through QBFC and copies
' each returned record into the matching typed data table. Each query method follows the same
' order: it requires QBSessionMgr, takes a request set from GetLatestMsgSetRequest, sets it to
' continue on error, appends one query with its filters, sends it with DoRequests and reads only
' the first response in the list. GetVendors loops this in pages, carrying the last vendor name
' forward as the start of the next name range. ParseItemResponse turns an item response into
' indented combo rows. Bills and vendor credits each have a single-filter and an array-filter form
' that map keyword strings onto request filters. Errors are logged and rethrown to the caller.
Option Explicit On

Imports AcctingBaseClass
Imports VelvoTix.CommonClasses.CommonStructs
Imports VelvoTix.CommonClasses.CommonTables
Imports QBFC8Lib

Partial Public Class QBProvider
    Inherits AcctSoftBaseClass

    '---------------------------------------------members-------------------------------------------------

    Private Function ParseItemResponse(ByVal i_response As IResponse) As ComboDisplayDataTable
        ' Builds one combo row per returned item, in the order the response lists them. A response
        ' whose Detail is Nothing gives an empty table, not Nothing.
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

        Try
            Dim strType As String
            Dim displayText As String
            Dim fullName As String
            Dim strDisplayFormat As String
            Dim iDashCount As Integer
            Dim strTypeCode As String
            Dim sortOrder As Integer
            Dim tblItems As ComboDisplayDataTable
            Dim ORRet As IORItemRet
            Dim RetList As IORItemRetList
            Dim sName As String
            Dim spacecount As Integer
            Dim nameWidth As Integer
            Dim index As Object

            Dim svcItem As IItemServiceRet
            Dim invItem As IItemInventoryRet
            Dim invAssemblyItem As IItemInventoryAssemblyRet
            Dim nonInvItem As IItemNonInventoryRet
            Dim OtherChargeItem As IItemOtherChargeRet
            Dim discountItem As IItemDiscountRet
            Dim fixedAssetItem As IItemFixedAssetRet
            Dim subTotalItem As IItemSubtotalRet
            Dim GroupItem As IItemGroupRet
            Dim paymentItem As IItemPaymentRet
            Dim salesTaxItem As IItemSalesTaxRet
            Dim salesTaxGroupItem As IItemSalesTaxGroupRet

            tblItems = New ComboDisplayDataTable

            ' If Detail holds some other kind of list, the cast throws and the catch below logs
            ' and rethrows it.
            RetList = CType(i_response.Detail, IORItemRetList)
            If Not RetList Is Nothing Then
                For index = 0 To RetList.Count - 1
                    ORRet = CType(RetList.GetAt(index), IORItemRet)
                    ' The names are cleared for each item so that the previous item's names cannot
                    ' reach this row.
                    fullName = ""
                    sName = ""

                    ' sortOrder is a fixed ordinal for each item type, from 0 for Service up to 11 for
                    ' Sales Tax Group. Fixed Asset, Subtotal, Group, Payment and the sales tax
                    ' types read Name rather than FullName and no Sublevel.
                    Select Case ORRet.ortype
                        Case ENORItemRet.orirItemServiceRet
                            svcItem = ORRet.ItemServiceRet
                            fullName = svcItem.FullName.GetValue
                            strType = "Service"
                            sortOrder = 0
                            ' A present Sublevel gives the nesting depth and the item's own short
                            ' Name. Without it the item is treated as top level and the full name
                            ' also serves as the short name. The Inventory, Assembly,
                            ' Non-Inventory, Other Charge and Discount cases below repeat this
                            ' same shape.
                            If Not svcItem.Sublevel Is Nothing Then
                                iDashCount = svcItem.Sublevel.GetValue
                                sName = svcItem.Name.GetValue
                            Else
                                iDashCount = 0
                                sName = fullName
                            End If
                        Case ENORItemRet.orirItemInventoryRet
                            invItem = ORRet.ItemInventoryRet
                            fullName = invItem.FullName.GetValue
                            strType = "Inventory Part"
                            sortOrder = 1
                            If Not invItem.Sublevel Is Nothing Then
                                iDashCount = invItem.Sublevel.GetValue
                                sName = invItem.Name.GetValue
                            Else
                                iDashCount = 0
                                sName = fullName
                            End If
                        Case ENORItemRet.orirItemInventoryAssemblyRet
                            invAssemblyItem = ORRet.ItemInventoryAssemblyRet
                            fullName = invAssemblyItem.FullName.GetValue
                            strType = "Inventory Assembly"
                            sortOrder = 2
                            If Not invAssemblyItem.Sublevel Is Nothing Then
                                iDashCount = invAssemblyItem.Sublevel.GetValue
                                sName = invAssemblyItem.Name.GetValue
                            Else
                                iDashCount = 0
                                sName = fullName
                            End If
                        Case ENORItemRet.orirItemNonInventoryRet
                            nonInvItem = ORRet.ItemNonInventoryRet
                            fullName = nonInvItem.FullName.GetValue
                            strType = "Non-Inventory Part"
                            sortOrder = 3
                            If Not nonInvItem.Sublevel Is Nothing Then
                                iDashCount = nonInvItem.Sublevel.GetValue
                                sName = nonInvItem.Name.GetValue
                            Else
                                iDashCount = 0
                                sName = fullName
                            End If
                        ' Setting iDashCount to 0 here, and in the other Name-only cases, always
                        ' sends these rows down the unindented branch below.
                        Case ENORItemRet.orirItemFixedAssetRet
                            fixedAssetItem = ORRet.ItemFixedAssetRet
                            fullName = fixedAssetItem.Name.GetValue
                            strType = "Fixed Asset"
                            sortOrder = 4
                            iDashCount = 0
                            sName = fullName
                        Case ENORItemRet.orirItemOtherChargeRet
                            OtherChargeItem = ORRet.ItemOtherChargeRet
                            fullName = OtherChargeItem.FullName.GetValue
                            strType = "Other Charge"
                            sortOrder = 5
                            If Not OtherChargeItem.Sublevel Is Nothing Then
                                iDashCount = OtherChargeItem.Sublevel.GetValue
                                sName = OtherChargeItem.Name.GetValue
                            Else
                                iDashCount = 0
                                sName = fullName
                            End If
                        Case ENORItemRet.orirItemSubtotalRet
                            subTotalItem = ORRet.ItemSubtotalRet
                            fullName = subTotalItem.Name.GetValue
                            strType = "SubTotal"
                            sortOrder = 6
                            iDashCount = 0
                            sName = fullName
                        Case ENORItemRet.orirItemGroupRet
                            GroupItem = ORRet.ItemGroupRet
                            fullName = GroupItem.Name.GetValue
                            strType = "Group"
                            sortOrder = 7
                            iDashCount = 0
                            sName = fullName
                        Case ENORItemRet.orirItemDiscountRet
                            discountItem = ORRet.ItemDiscountRet
                            fullName = discountItem.FullName.GetValue
                            strType = "Discount"
                            sortOrder = 8
                            If Not discountItem.Sublevel Is Nothing Then
                                iDashCount = discountItem.Sublevel.GetValue
                                sName = discountItem.Name.GetValue
                            Else
                                iDashCount = 0
                                sName = fullName
                            End If
                        Case ENORItemRet.orirItemPaymentRet
                            paymentItem = ORRet.ItemPaymentRet
                            fullName = paymentItem.Name.GetValue
                            strType = "Payment"
                            sortOrder = 9
                            iDashCount = 0
                            sName = fullName
                        Case ENORItemRet.orirItemSalesTaxRet
                            salesTaxItem = ORRet.ItemSalesTaxRet
                            fullName = salesTaxItem.Name.GetValue
                            strType = "Sales Tax Item"
                            sortOrder = 10
                            iDashCount = 0
                            sName = fullName
                        Case ENORItemRet.orirItemSalesTaxGroupRet
                            salesTaxGroupItem = ORRet.ItemSalesTaxGroupRet
                            fullName = salesTaxGroupItem.Name.GetValue
                            strType = "Sales Tax Group"
                            sortOrder = 11
                            iDashCount = 0
                            sName = fullName
                    End Select

                    ' Top-level items show their full name as it is. Sublevel items show only
                    ' their own name, indented, while fullName still carries the full name for
                    ' the row.
                    If iDashCount = 0 Then
                        strDisplayFormat = "{0,-40} {1,-24}"
                        displayText = fullName
                    Else
                        ' Each sublevel adds two columns of padding and takes them from the
                        ' 40-column name width. For sublevel 2: spacecount is 4 and nameWidth is
                        ' 36. The format becomes "{0,-4}{1,-36}", and the text is a single space
                        ' padded to 4 characters followed by sName padded to 36, so the total
                        ' stays 40 wide. Above sublevel 20, nameWidth turns negative and the built
                        ' format string fails to parse. String.Format then throws, and the catch
                        ' logs and rethrows.
                        spacecount = iDashCount * 2
                        nameWidth = 40 - spacecount
                        strDisplayFormat = "{0,-" & spacecount.ToString & "}{1,-" & nameWidth.ToString & "}"
                        displayText = String.Format(strDisplayFormat, " ", sName)
                    End If
                    ' The row keeps the indented text for the list, the full name, the type label,
                    ' the sublevel and the type ordinal.
                    tblItems.AddComboDisplayRow(displayText, fullName, strType, iDashCount, sortOrder)
                Next
            End If

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

            Return tblItems
        Catch ex As Exception
            ' No partial table reaches the caller. The same exception object is thrown again after
            ' logging.
            log.Error("Error parsing return items.", ex)
            Throw ex
        End Try
    End Function

#Region "Naming and Other Lists"
    ''' <summary>
    ''' Reads every vendor by requesting pages of a name range, adding one row per vendor with its
    ''' name, account number and, on qbXML 8 or later, the first prefill account. It returns Nothing
    ''' if a response set arrives with no response list, which discards any pages already read.
    ''' </summary>
    Public Overrides Function GetVendors() As VendorsDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

        Dim morePages As Boolean
        Dim sFilter As String
        Dim RetList As IVendorRetList
        Dim ven As IVendorRet
        Dim QBMsgRqst As IMsgSetRequest
        Dim responseMsgSet As IMsgSetResponse
        Dim response As IResponse
        Dim vens As VendorsDataTable
        Dim query As IVendorQuery
        Dim index As Integer
        Dim iMaxReturned As Integer

        Try
            vens = New VendorsDataTable
            morePages = True
            ' The first page starts the name range at this fixed value. After each vendor is read,
            ' sFilter becomes that vendor's name, so the next page starts where the previous one
            ' ended.
            sFilter = "!"

            ' This is the page size. When IsQBOE is true the page is capped at 1000 vendors per
            ' request.
            iMaxReturned = 99999
            If IsQBOE() Then
                iMaxReturned = 1000
            End If

            ' morePages being True means another page is needed. It is cleared when a page is short or
            ' holds no vendor list.
            While morePages
                If QBSessionMgr Is Nothing Then
                    Throw New Exception("Connection to QB required for QB vendor retrieval")
                End If

                QBMsgRqst = GetLatestMsgSetRequest()
                QBMsgRqst.Attributes.OnError = ENRqOnError.roeContinue

                query = QBMsgRqst.AppendVendorQueryRq

                ' Val reads the leading number of the version string, so "7.0" gives 7. On version
                ' 4 or later outside IsQBOE, the response is limited to the listed elements, which
                ' are the only fields read below besides the prefill reference.
                If (Val(QBXMLVersion) >= 4) And (Not IsQBOE()) Then
                    query.IncludeRetElementList.Add("ListID")
                    query.IncludeRetElementList.Add("Name")
                    query.IncludeRetElementList.Add("AccountNumber")
                End If

                ' When debug logging is on, each page holds only 10 vendors, so the paging path
                ' runs often. Example with 25 vendors: page one returns 10 and adds all 10. Page
                ' two starts at vendor 10, returns 10 and adds 9. Page three starts at vendor 19,
                ' returns 7 and adds 6, and 7 is less than 10, so paging stops with 25 rows.
                If log.IsDebugEnabled Then iMaxReturned = 10
                ' This check is independent of the element list above. On version 8 or later,
                ' PrefillAccountRef is requested, and it is also read further down.
                If Val(QBXMLVersion) >= 8 Then
                    query.IncludeRetElementList.Add("PrefillAccountRef")
                End If
                query.ORVendorListQuery.VendorListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue(sFilter)
                query.ORVendorListQuery.VendorListFilter.MaxReturned.SetValue(iMaxReturned)

                log.Debug(QBMsgRqst.ToXMLString)
                ' Only one query is appended, so only the first response in the list is read.
                responseMsgSet = QBSessionMgr.DoRequests(QBMsgRqst)
                If Not responseMsgSet.ResponseList Is Nothing Then
                    log.Debug(responseMsgSet.ToXMLString)
                    response = responseMsgSet.ResponseList.GetAt(0)

                    RetList = CType(response.Detail, IVendorRetList)
                    If Not RetList Is Nothing Then
                        For index = 0 To RetList.Count - 1
                            ' If reading one vendor fails, the error is logged and that vendor is
                            ' skipped. sFilter is then not advanced past it, and the remaining
                            ' vendors on the page are still read.
                            Try
                                ven = RetList.GetAt(index)
                                Dim PrefillAccountref As String
                                Dim vendorName As String
                                Dim accountnumber As String

                                vendorName = ven.Name.GetValue
                                ' The name range includes FromName, so a later page starts with
                                ' the vendor that ended the page before; it is not added again.
                                If index = 0 AndAlso vendorName.Equals(sFilter) Then Continue For
                                If ven.AccountNumber Is Nothing Then
                                    accountnumber = ""
                                Else
                                    accountnumber = ven.AccountNumber.GetValue
                                End If
                                If Val(QBXMLVersion) >= 8 Then
                                    If Not ven.PrefillAccountRefList Is Nothing Then
                                        ' Only the first account in the prefill list is kept,
                                        ' stored by its full name.
                                        PrefillAccountref = ven.PrefillAccountRefList.GetAt(0).FullName.GetValue
                                    Else
                                        PrefillAccountref = ""
                                    End If
                                Else
                                    PrefillAccountref = ""
                                End If

                                sFilter = vendorName

                                ' The vendor name fills both leading columns. The row is added at
                                ' sublevel 0 with a display name built for the "Vendor" type, and
                                ' the unused columns are left as empty strings.
                                vens.AddVendorsRow(vendorName, vendorName, CreateDisplayName(vendorName, 0, "Vendor"), 0, accountnumber, "", "", "", "", "", "", "", "", "", PrefillAccountref)

                            Catch ex2 As Exception
                                log.Error("QB Provider Get Other Names", ex2)
                            End Try
                        Next
                        ' A page that comes back exactly full may have more vendors after it. That
                        ' count includes any repeated first vendor that was skipped. If the vendor
                        ' total fills the last page exactly, one more request returns only the
                        ' repeated vendor, adds nothing and ends the loop.
                        If (Not (RetList Is Nothing)) And (RetList.Count = iMaxReturned) Then
                            morePages = True
                        Else
                            morePages = False
                        End If
                    Else
                        morePages = False
                    End If
                Else
                    Return Nothing
                End If
            End While

            log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

            Return vens
        Catch ex As Exception
            log.Error("Error returning vendor list.", ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns only active classes in one request, without paging. Each row holds the ListID, name,
    ''' full name, sublevel, and the name again in the last column.
    ''' </summary>
    Public Overrides Function GetClasses() As ClassesDataTable
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

        Dim RetList As IClassRetList
        Dim query As IClassQuery
        Dim ret As IClassRet
        Dim index As Integer
        Dim QBMsgRqst As IMsgSetRequest
        Dim responseMsgSet As IMsgSetResponse
        Dim response As IResponse
        Dim tblClasses As ClassesDataTable

        Try
            tblClasses = New ClassesDataTable
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB OtherName retrieval")
            End If

            QBMsgRqst = GetLatestMsgSetRequest()
            QBMsgRqst.Attributes.OnError = ENRqOnError.roeContinue

            query = QBMsgRqst.AppendClassQueryRq
            query.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)
            log.Debug(QBMsgRqst.ToXMLString)

            responseMsgSet = QBSessionMgr.DoRequests(QBMsgRqst)

            ' If the response set has no response list, execution leaves the Try without a Return,
            ' so the function returns Nothing.
            If Not responseMsgSet.ResponseList Is Nothing Then
                log.Debug(responseMsgSet.ToXMLString)
                response = responseMsgSet.ResponseList.GetAt(0)
                RetList = CType(response.Detail, IClassRetList)
                If Not RetList Is Nothing Then
                    For index = 0 To RetList.Count - 1
                        ret = RetList.GetAt(index)
                        tblClasses.AddClassesRow(ret.ListID.GetValue, ret.Name.GetValue, ret.FullName.GetValue, ret.Sublevel.GetValue, ret.Name.GetValue)
                    Next
                End If

                log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

                Return tblClasses
            End If
        Catch ex As Exception
            ' The error is logged at debug level before the exception is rethrown.
            log.Debug("Error getting classes.", ex)

            Throw ex
        End Try
    End Function

#End Region

#Region "Bills and Bill Payments"
    ''' <summary>
    ''' Returns unpaid bills. "Payee" narrows them to one vendor full name and "RefNumber" to one
    ''' reference number. Any other filter string adds no condition, so every unpaid bill is
    ''' returned.
    ''' </summary>
    Public Overrides Function GetBills(ByVal filter As String, ByVal filtervalue As String) As VelvoTix.CommonClasses.CommonTables.BillsDataTable
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

        Dim TxnId As String
        Dim DueDate As DateTime
        Dim Amount As Decimal
        Dim apAccount As String
        Dim TransDate As DateTime
        Dim RefNumber As String
        Dim Payee As String

        Dim query As IBillQuery
        Dim tblBills As BillsDataTable
        Dim QBMsgRqst As IMsgSetRequest
        Dim responseMsgSet As IMsgSetResponse
        Dim response As IResponse

        Dim index As Integer

        Dim filteredBills As IBillRetList
        Dim xfer As BillTransaction
        Dim ret As IBillRet

        Try
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB Bill Retrieval")
            End If

            tblBills = New BillsDataTable
            QBMsgRqst = GetLatestMsgSetRequest()
            QBMsgRqst.Attributes.OnError = ENRqOnError.roeContinue

            query = QBMsgRqst.AppendBillQueryRq

            Select Case filter

                Case "Payee"
                    query.ORBillQuery.BillFilter.EntityFilter.OREntityFilter.FullNameList.Add(filtervalue)
                Case "RefNumber"
                    query.ORBillQuery.RefNumberList.Add(filtervalue)
            End Select

            ' The paid-status filter is set whatever filter was chosen, so paid bills never appear
            ' in this overload's results.
            query.ORBillQuery.BillFilter.PaidStatus.SetValue(ENPaidStatus.psNotPaidOnly)

            log.Debug(QBMsgRqst.ToXMLString)

            responseMsgSet = QBSessionMgr.DoRequests(QBMsgRqst)
            If Not responseMsgSet.ResponseList Is Nothing Then
                log.Debug(responseMsgSet.ToXMLString)
                response = responseMsgSet.ResponseList.GetAt(0)
                ' A non-zero status adds no rows. The empty table is still returned below rather
                ' than Nothing.
                If response.StatusCode = 0 Then
                    'response successfully received
                    filteredBills = CType(response.Detail, IBillRetList)
                    xfer = New BillTransaction
                    If Not filteredBills Is Nothing Then
                        For index = 0 To filteredBills.Count - 1
                            ret = filteredBills.GetAt(index)
                            TxnId = ret.TxnID.GetValue()
                            Payee = ret.VendorRef.FullName.GetValue
                            apAccount = ret.APAccountRef.FullName.GetValue
                            TransDate = ret.TxnDate.GetValue()
                            If ret.RefNumber Is Nothing Then
                                RefNumber = ""
                            Else
                                RefNumber = ret.RefNumber.GetValue()
                            End If
                            If ret.DueDate() Is Nothing Then
                                ' Assigning Nothing to a DateTime stores DateTime.MinValue, and
                                ' that value marks a bill with no due date.
                                DueDate = Nothing
                            Else
                                DueDate = ret.DueDate.GetValue()
                            End If
                            ' The amount taken is the bill's AmountDue, not an original total.
                            Amount = CDec(ret.AmountDue.GetValue())

                            ' The row carries the transaction id, reference number, amount,
                            ' vendor, accounts payable account, transaction date and due date. The
                            ' other columns are blank or False.
                            tblBills.AddBillsRow(TxnId, RefNumber, Amount, "", "", Payee, "", "", "", False, "", apAccount, "", "", "", TransDate, DueDate)
                        Next

                    End If
                End If

                Return tblBills
            End If
        Catch ex As Exception
            log.Error("Error get filtered Bills. filter: " & filter & "filtervalue: " & filtervalue, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' filter and filtervalue are parallel arrays: the keyword at each index applies to the value
    ''' at the same index, so filtervalue must be at least as long as filter. "Payee" and
    ''' "RefNumber" add to lists, so {"Payee","Payee"} matches bills for either vendor. "StartDate"
    ''' and "EndDate" are parsed with DateTime.Parse, a later one replaces an earlier one, and
    ''' unparseable text throws. No paid-status filter is set, so paid bills return too.
    ''' </summary>
    Public Overloads Function GetBills(ByVal filter() As String, ByVal filtervalue() As String) As VelvoTix.CommonClasses.CommonTables.BillsDataTable
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

        Dim TxnId As String
        Dim DueDate As DateTime
        Dim Amount As Decimal
        Dim apAccount As String
        Dim TransDate As DateTime
        Dim RefNumber As String
        Dim Payee As String
        Dim Memo As String

        Dim query As IBillQuery
        Dim tblBills As BillsDataTable
        Dim QBMsgRqst As IMsgSetRequest
        Dim responseMsgSet As IMsgSetResponse
        Dim response As IResponse

        Dim index As Integer

        Dim filteredBills As IBillRetList
        Dim xfer As BillTransaction
        Dim ret As IBillRet

        Try
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB Bill Retrieval")
            End If

            tblBills = New BillsDataTable
            QBMsgRqst = GetLatestMsgSetRequest()
            QBMsgRqst.Attributes.OnError = ENRqOnError.roeContinue

            query = QBMsgRqst.AppendBillQueryRq

            For i As Integer = 0 To filter.Length - 1
                Select Case filter(i)
                    Case "Payee"
                        query.ORBillQuery.BillFilter.EntityFilter.OREntityFilter.FullNameList.Add(filtervalue(i))
                    Case "RefNumber"
                        query.ORBillQuery.RefNumberList.Add(filtervalue(i))
                    ' The date bounds are set on the transaction date range, not on the due date.
                    Case "StartDate"
                        query.ORBillQuery.BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(DateTime.Parse(filtervalue(i)))
                    Case "EndDate"
                        query.ORBillQuery.BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(DateTime.Parse(filtervalue(i)))
                End Select

            Next

            log.Debug(QBMsgRqst.ToXMLString)

            responseMsgSet = QBSessionMgr.DoRequests(QBMsgRqst)
            If Not responseMsgSet.ResponseList Is Nothing Then
                log.Debug(responseMsgSet.ToXMLString)
                response = responseMsgSet.ResponseList.GetAt(0)
                If response.StatusCode = 0 Then
                    'response successfully received
                    filteredBills = CType(response.Detail, IBillRetList)
                    xfer = New BillTransaction
                    If Not filteredBills Is Nothing Then
                        For index = 0 To filteredBills.Count - 1
                            ret = filteredBills.GetAt(index)
                            TxnId = ret.TxnID.GetValue()
                            Payee = ret.VendorRef.FullName.GetValue
                            apAccount = ret.APAccountRef.FullName.GetValue
                            TransDate = ret.TxnDate.GetValue()
                            ' This overload also reads the memo, which the single-filter form
                            ' leaves blank.
                            If ret.Memo Is Nothing Then
                                Memo = ""
                            Else
                                Memo = ret.Memo.GetValue()
                            End If
                            If ret.RefNumber Is Nothing Then
                                RefNumber = ""
                            Else
                                RefNumber = ret.RefNumber.GetValue()
                            End If

                            If ret.DueDate() Is Nothing Then
                                DueDate = Nothing
                            Else
                                DueDate = ret.DueDate.GetValue()
                            End If
                            ' Amount is assigned only when AmountDue is present.
                            If Not ret.AmountDue Is Nothing Then
                                Amount = CDec(ret.AmountDue.GetValue())
                            End If

                            ' Fixed text fills two columns, "class" and "QBImport", and the memo
                            ' goes in the fifth position.
                            tblBills.AddBillsRow(TxnId, RefNumber, Amount, "", Memo, Payee, "", "", "class", False, "", apAccount, "", "QBImport", "", TransDate, DueDate)

                        Next
                    Else
                        ' A missing bill list returns Nothing here, whereas the single-filter
                        ' overload returns an empty table in that case.
                        Return Nothing
                    End If
                End If

                ' With a non-zero status, this returns the empty table.
                Return tblBills
            End If
        Catch ex As Exception
            log.Error("Error get filtered Bills. ", ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads vendor credits into the bills table shape, filtered by "Payee" or "RefNumber" as in
    ''' GetBills but with no paid-status condition. A Nothing filter makes filter.Equals throw, and
    ''' the catch logs and rethrows that exception.
    ''' </summary>
    Public Overrides Function GetVendorCredits(ByVal filter As String, ByVal filtervalue As String) As VelvoTix.CommonClasses.CommonTables.BillsDataTable

        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Dim TxnId As String
        Dim Amount As Decimal
        Dim apAccount As String
        Dim TransDate As DateTime
        Dim RefNumber As String
        Dim Payee As String

        Dim query As IVendorCreditQuery
        Dim tblBills As BillsDataTable
        Dim QBMsgRqst As IMsgSetRequest
        Dim responseMsgSet As IMsgSetResponse
        Dim response As IResponse

        Dim index As Integer

        Dim filteredBills As IVendorCreditRetList
        Dim xfer As BillTransaction
        Dim ret As IVendorCreditRet

        Try
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB Bill Retrieval")
            End If

            tblBills = New BillsDataTable
            QBMsgRqst = GetLatestMsgSetRequest()
            QBMsgRqst.Attributes.OnError = ENRqOnError.roeContinue

            query = QBMsgRqst.AppendVendorCreditQueryRq

            ' Any other filter string leaves the query unfiltered, so every vendor credit is
            ' returned.
            If filter.Equals("Payee") Then
                query.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(filtervalue)
            ElseIf filter.Equals("RefNumber") Then
                query.ORTxnQuery.RefNumberList.Add(filtervalue)
            End If

            log.Debug(QBMsgRqst.ToXMLString)

            responseMsgSet = QBSessionMgr.DoRequests(QBMsgRqst)
            If Not responseMsgSet.ResponseList Is Nothing Then
                log.Debug(responseMsgSet.ToXMLString)
                response = responseMsgSet.ResponseList.GetAt(0)
                If response.StatusCode = 0 Then
                    'response successfully received
                    filteredBills = CType(response.Detail, IVendorCreditRetList)
                    xfer = New BillTransaction
                    If Not filteredBills Is Nothing Then
                        For index = 0 To filteredBills.Count - 1
                            ret = filteredBills.GetAt(index)
                            TxnId = ret.TxnID.GetValue()
                            Payee = ret.VendorRef.FullName.GetValue
                            apAccount = ret.APAccountRef.FullName.GetValue
                            TransDate = ret.TxnDate.GetValue()
                            If ret.RefNumber Is Nothing Then
                                RefNumber = ""
                            Else
                                RefNumber = ret.RefNumber.GetValue()
                            End If
                            ' The credit's CreditAmount fills the amount column in the same place
                            ' a bill's AmountDue would go.
                            Amount = CDec(ret.CreditAmount.GetValue())

                            ' Credit records are not read for a due date, so the due-date column
                            ' receives the current time at the moment of reading.
                            tblBills.AddBillsRow(TxnId, RefNumber, Amount, "", "", Payee, "", "", "", False, "", apAccount, "", "", "", TransDate, Date.Now)
                        Next
                    Else
                        ' A missing credit list returns Nothing. A non-zero status skips to the
                        ' return below and gives an empty table.
                        Return Nothing
                    End If
                End If

                log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

                Return tblBills
            End If
        Catch ex As Exception
            log.Error("Error get filtered Vendor Credits. filter: " & filter & "filtervalue: " & filtervalue, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Maps parallel keyword and value arrays onto the credit query the same way the array form of
    ''' GetBills does, but through the transaction filter. Unknown keywords are ignored, and the
    ''' date keywords parse with DateTime.Parse, so unparseable text throws and is logged and
    ''' rethrown.
    ''' </summary>
    Public Overloads Function GetVendorCredits(ByVal filter() As String, ByVal filtervalue() As String) As VelvoTix.CommonClasses.CommonTables.BillsDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod.Name)
        Dim TxnId As String
        Dim Amount As Decimal
        Dim apAccount As String
        Dim TransDate As DateTime
        Dim RefNumber As String
        Dim Payee As String

        Dim query As IVendorCreditQuery
        Dim tblBills As BillsDataTable
        Dim QBMsgRqst As IMsgSetRequest
        Dim responseMsgSet As IMsgSetResponse
        Dim response As IResponse

        Dim index As Integer

        Dim filteredBills As IVendorCreditRetList
        Dim xfer As BillTransaction
        Dim ret As IVendorCreditRet

        Try
            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB Bill Retrieval")
            End If

            tblBills = New BillsDataTable
            QBMsgRqst = GetLatestMsgSetRequest()
            QBMsgRqst.Attributes.OnError = ENRqOnError.roeContinue

            query = QBMsgRqst.AppendVendorCreditQueryRq

            For i As Integer = 0 To filter.Length - 1
                Select Case filter(i)
                    Case "Payee"
                        query.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(filtervalue(i))
                    Case "RefNumber"
                        query.ORTxnQuery.RefNumberList.Add(filtervalue(i))
                    Case "StartDate"
                        query.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(DateTime.Parse(filtervalue(i)))
                    Case "EndDate"
                        query.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(DateTime.Parse(filtervalue(i)))
                End Select

            Next

            log.Debug(QBMsgRqst.ToXMLString)

            responseMsgSet = QBSessionMgr.DoRequests(QBMsgRqst)
            If Not responseMsgSet.ResponseList Is Nothing Then
                log.Debug(responseMsgSet.ToXMLString)
                response = responseMsgSet.ResponseList.GetAt(0)
                If response.StatusCode = 0 Then
                    'response successfully received
                    filteredBills = CType(response.Detail, IVendorCreditRetList)
                    xfer = New BillTransaction
                    If Not filteredBills Is Nothing Then
                        For index = 0 To filteredBills.Count - 1
                            ret = filteredBills.GetAt(index)
                            TxnId = ret.TxnID.GetValue()
                            Payee = ret.VendorRef.FullName.GetValue
                            apAccount = ret.APAccountRef.FullName.GetValue
                            TransDate = ret.TxnDate.GetValue()
                            If ret.RefNumber Is Nothing Then
                                RefNumber = ""
                            Else
                                RefNumber = ret.RefNumber.GetValue()
                            End If
                            Amount = CDec(ret.CreditAmount.GetValue())

                            ' Rows are built as in the single-filter overload, including the
                            ' current time in the due-date column.
                            tblBills.AddBillsRow(TxnId, RefNumber, Amount, "", "", Payee, "", "", "", False, "", apAccount, "", "", "", TransDate, Date.Now)
                        Next

                    Else
                        ' A missing list gives Nothing, while a non-zero status gives the empty
                        ' table returned below.
                        Return Nothing
                    End If
                End If

                log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod.Name)

                Return tblBills
            End If
        Catch ex As Exception
            log.Error("Error Vendor Credits ", ex)
            Throw ex
        End Try
    End Function


#End Region

End Class
