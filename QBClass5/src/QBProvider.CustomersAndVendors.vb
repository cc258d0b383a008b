' Turns the program's customer, vendor, bill, vendor-credit and bank-payment rows into QuickBooks
' QBFC add requests and sends them through the shared session manager. Each public method follows
' the same path. It fetches a message set from GetLatestMsgSetRequest, switches it to
' continue-on-error and lets a private Build method append one add request filled from the row. It
' then sends the set with QBSessionMgr.DoRequests and reads the status of the first response.
' Results go back into the caller's row: vendors get their sublevel and account number, bills and
' credits get a Status of Imported or Error with QuickBooks' message, and payments are handed to
' ParseRspStatus.
Imports System.Collections.Generic
Imports AcctingBaseClass
Imports log4net
Imports System.Reflection
Imports VelvoTix
Imports VelvoTix.CommonClasses
Partial Public Class QBProvider
    Inherits AcctSoftBaseClass


#Region "Customers"


    ''' <summary>
    ''' Appends one CustomerAdd to the given message set. Name is always sent. Every other field,
    ''' including each billing address part, is set only when the row's string is neither Nothing
    ''' nor empty, so blank columns leave the QuickBooks field unset instead of sending an empty
    ''' value. The caller still has to send the set.
    ''' </summary>
    Private Sub BuildCustomerAddRq(ByRef requestMsgSet As Interop.QBFC5.IMsgSetRequest, ByVal iCustomer As VelvoTix.CommonClasses.CommonTables.CustomersRow)
        Dim CustomerAddRq As Interop.QBFC5.ICustomerAdd

        log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)

        ' With no message set there is nothing to append to, so the method returns without adding
        ' a request.
        If requestMsgSet Is Nothing Then
            Exit Sub
        Else

            'Add the request to the message set request. The request is really an empty 
            'CustomerAdd object.
            CustomerAddRq = requestMsgSet.AppendCustomerAddRq()

            ' Name has no emptiness check, so whatever the row holds is passed straight to
            ' SetValue.
            CustomerAddRq.Name.SetValue(iCustomer.Name)

            If Not String.IsNullOrEmpty(iCustomer.AccountNumber) Then
                CustomerAddRq.AccountNumber.SetValue(iCustomer.AccountNumber)
            End If

            If Not String.IsNullOrEmpty(iCustomer.Company) Then
                CustomerAddRq.CompanyName.SetValue(iCustomer.Company)
            End If

            If Not String.IsNullOrEmpty(iCustomer.Email) Then
                CustomerAddRq.Email.SetValue(iCustomer.Email)
            End If

            If Not String.IsNullOrEmpty(iCustomer.Phone) Then
                CustomerAddRq.Phone.SetValue(iCustomer.Phone)
            End If

            If Not String.IsNullOrEmpty(iCustomer.BillAddr1) Then
                CustomerAddRq.BillAddress.Addr1.SetValue(iCustomer.BillAddr1)
            End If

            If Not String.IsNullOrEmpty(iCustomer.BillAddr2) Then
                CustomerAddRq.BillAddress.Addr2.SetValue(iCustomer.BillAddr2)
            End If

            If Not String.IsNullOrEmpty(iCustomer.BillCity) Then
                CustomerAddRq.BillAddress.City.SetValue(iCustomer.BillCity)
            End If

            If Not String.IsNullOrEmpty(iCustomer.BillState) Then
                CustomerAddRq.BillAddress.State.SetValue(iCustomer.BillState)
            End If

            If Not String.IsNullOrEmpty(iCustomer.BillPostalCode) Then
                CustomerAddRq.BillAddress.PostalCode.SetValue(iCustomer.BillPostalCode)
            End If

            ' Country goes into the billing address, which is the only address this request fills.
            If Not String.IsNullOrEmpty(iCustomer.Country) Then
                CustomerAddRq.BillAddress.Country.SetValue(iCustomer.Country)
            End If

        End If


        log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)

    End Sub

#End Region

#Region "Vendor "

    ''' <summary>
    ''' Creates one vendor in QuickBooks from the row and returns True only when the first response
    ''' has status code 0. On success the row is updated from the returned VendorRet, so the caller
    ''' sees QuickBooks' sublevel and account number. Earlier exits return False, and exceptions are
    ''' logged and rethrown.
    ''' </summary>
    Public Overloads Overrides Function AddVendor(ByRef iVendor As CommonTables.VendorsRow) As Boolean

        Dim returncode As Boolean
        Dim VendorRet As Interop.QBFC5.IVendorRet

        log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)

        Try
            ' QBSessionMgr is the shared connection that every method here sends through, so it is
            ' checked before any request is built.
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As Interop.QBFC5.IMsgSetRequest

                'Create a new message set request and to the request list in the message set 
                'This method shows how to create a message set request object
                'when working cmultiple request.
                requestMsgSet = GetLatestMsgSetRequest()

                'Change default onError behavior. Default value is StopOnError which is set
                'by the class c'tor. If the application does not change this behavior (by
                'not calling the from anywhere, StopOnError behavior will automatically apply.
                requestMsgSet.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeContinue

                ' Appends the VendorAdd to the set obtained above. Because continue-on-error is
                ' set, a rejected add shows up as a nonzero status code in the response rather
                ' than stopping the batch.
                BuildVendorAddRq(requestMsgSet, iVendor)

                ' Request and response XML are written at debug level, so the log holds the
                ' vendor's name, address and contact fields.
                log.Debug(requestMsgSet.ToXMLString())
                'AddAll the request to the message set request
                Dim responseMsgSet As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)

                ' Exit Function returns the function's own default value, which is False because
                ' the function name is never assigned.
                If responseMsgSet Is Nothing Then returncode = False : Exit Function

                log.Debug(responseMsgSet.ToXMLString())
                Dim rsList As Interop.QBFC5.IResponseList

                rsList = responseMsgSet.ResponseList
                If rsList Is Nothing Then returncode = False : Exit Function


                ' Only the first response is examined. Status 0 means the add succeeded, and any
                ' other code returns False without touching the row.
                If rsList.GetAt(0).StatusCode <> 0 Then returncode = False : Exit Function

                ' Detail of a successful VendorAdd response is the created vendor, read here as
                ' IVendorRet.
                VendorRet = rsList.GetAt(0).Detail
                ' The Sublevel QuickBooks reports for the new vendor is copied back into the
                ' caller's row.
                iVendor.SubLevel = VendorRet.Sublevel.GetValue()

                'for Matching
                If VendorRet.AccountNumber Is Nothing Then iVendor.AccountNumber = "" Else iVendor.AccountNumber = VendorRet.AccountNumber.GetValue

                'CreateDisplayName


                AcctingBaseClass.AcctSoftBaseClass.CreateDisplayName(iVendor.Name, iVendor.SubLevel, "Vendor")


                ' Reached only after the row has been updated from a response with status 0.
                returncode = True

            Else
                ' A missing session manager means there is no connection to send through. It is
                ' reported as ConnectionFailure, which the Catch below logs and rethrows.
                Throw New AcctSoftCommon.ConnectionFailure()
            End If
        Catch ex As Exception
            log.Error(MethodBase.GetCurrentMethod().Name, ex)
            Throw (ex)
        End Try
        Return returncode
    End Function


    ''' <summary>
    ''' Vendor counterpart of BuildCustomerAddRq, with the same skip-empty rule for every field but
    ''' Name. The address parts go into VendorAddress instead of BillAddress.
    ''' </summary>
    Private Sub BuildVendorAddRq(ByRef requestMsgSet As Interop.QBFC5.IMsgSetRequest, ByVal iVendor As VelvoTix.CommonClasses.CommonTables.VendorsRow)
        Dim VendorAddRq As Interop.QBFC5.IVendorAdd

        log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)

        If requestMsgSet Is Nothing Then
            Exit Sub
        Else

            'Add the request to the message set request. The request is really an empty 
            'VendorAdd object.
            VendorAddRq = requestMsgSet.AppendVendorAddRq()

            VendorAddRq.Name.SetValue(iVendor.Name)

            If Not String.IsNullOrEmpty(iVendor.Company) Then
                VendorAddRq.CompanyName.SetValue(iVendor.Company)
            End If

            If Not String.IsNullOrEmpty(iVendor.AccountNumber) Then
                VendorAddRq.AccountNumber.SetValue(iVendor.AccountNumber)
            End If

            If Not String.IsNullOrEmpty(iVendor.Email) Then
                VendorAddRq.Email.SetValue(iVendor.Email)
            End If

            If Not String.IsNullOrEmpty(iVendor.Phone) Then
                VendorAddRq.Phone.SetValue(iVendor.Phone)
            End If

            If Not String.IsNullOrEmpty(iVendor.BillAddr1) Then
                VendorAddRq.VendorAddress.Addr1.SetValue(iVendor.BillAddr1)
            End If

            If Not String.IsNullOrEmpty(iVendor.BillAddr2) Then
                VendorAddRq.VendorAddress.Addr2.SetValue(iVendor.BillAddr2)
            End If

            If Not String.IsNullOrEmpty(iVendor.BillCity) Then
                VendorAddRq.VendorAddress.City.SetValue(iVendor.BillCity)
            End If

            If Not String.IsNullOrEmpty(iVendor.BillState) Then
                VendorAddRq.VendorAddress.State.SetValue(iVendor.BillState)
            End If

            If Not String.IsNullOrEmpty(iVendor.BillPostalCode) Then
                VendorAddRq.VendorAddress.PostalCode.SetValue(iVendor.BillPostalCode)
            End If

            If Not String.IsNullOrEmpty(iVendor.Country) Then
                VendorAddRq.VendorAddress.Country.SetValue(iVendor.Country)
            End If

        End If


        log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)

    End Sub

#End Region

#Region "Vendor Bill"

    ''' <summary>
    ''' Adds a single vendor bill built from the row, with its lines taken either from the row
    ''' itself or from the XML in ExpenseList. On status 0, Status becomes Imported with an empty
    ''' StatusMsg and the method returns True. Otherwise Status becomes Error with QuickBooks'
    ''' message and the method returns False.
    ''' </summary>
    Public Function AddBill(ByRef iBill As CommonTables.BillsRow, ByVal iIncludeVAT As Boolean) As Boolean

        Dim returncode As Boolean
        log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)

        Try
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As Interop.QBFC5.IMsgSetRequest

                'Create a new message set request and to the request list in the message set 
                'This method shows how to create a message set request object
                'when working cmultiple request.
                requestMsgSet = GetLatestMsgSetRequest()

                'Change default onError behavior. Default value is StopOnError which is set
                'by the class c'tor. If the application does not change this behavior (by
                'not calling the from anywhere, StopOnError behavior will automatically apply.
                requestMsgSet.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeContinue

                ' The three-argument builder is chosen here, so the lines come from the row and
                ' its ExpenseList.
                BuildBillAddRq(requestMsgSet, iBill, iIncludeVAT)

                log.Debug(requestMsgSet.ToXMLString())
                'AddAll the request to the message set request
                Dim responseMsgSet As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)

                ' A missing response set returns False and leaves the bill's Status untouched.
                If responseMsgSet Is Nothing Then returncode = False : Exit Function

                log.Debug(responseMsgSet.ToXMLString())
                Dim rsList As Interop.QBFC5.IResponseList

                rsList = responseMsgSet.ResponseList
                If rsList Is Nothing Then returncode = False : Exit Function


                ' A rejected bill does not throw. The error text is kept on the row so the caller
                ' can report it, and the method falls through to return False.
                If rsList.GetAt(0).StatusCode <> 0 Then
                    iBill.Status = "Error"
                    iBill.StatusMsg = rsList.GetAt(0).StatusMessage
                Else
                    iBill.Status = "Imported"
                    iBill.StatusMsg = ""

                    returncode = True
                    ' Success returns here, so the Exit debug line below is written only when the
                    ' add is rejected.
                    Return returncode
                End If

            Else
                Throw New AcctSoftCommon.ConnectionFailure()
            End If
            log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error(MethodBase.GetCurrentMethod().Name, ex)
            Throw (ex)
        End Try
        Return returncode
    End Function

    ''' <summary>
    ''' Fills a BillAdd from the row: vendor by full name, optional dates, memo, reference number,
    ''' tax code and terms, and a VAT-inclusive flag chosen by QuickBooks version. It then adds one
    ''' or more expense lines.
    ''' </summary>
    Private Sub BuildBillAddRq(ByRef requestMsgSet As Interop.QBFC5.IMsgSetRequest, ByVal iBill As CommonTables.BillsRow, ByVal iIncludeVAT As Boolean)
        Dim BillAddRq As Interop.QBFC5.IBillAdd
        Dim expLineAdd As Interop.QBFC5.IExpenseLineAdd

        log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)

        If requestMsgSet Is Nothing Then
            Exit Sub
        Else

            'Add the request to the message set request. The request is really an empty 
            'BillAdd object.
            BillAddRq = requestMsgSet.AppendBillAddRq()

            BillAddRq.VendorRef.FullName.SetValue(iBill.Vendor)
            ' Each optional header field is sent only when its text form is non-empty.
            If iBill.DateDue.ToString.Length > 0 Then
                BillAddRq.DueDate.SetValue(iBill.DateDue)
            End If
            If iBill.DateAdd.ToString.Length > 0 Then
                BillAddRq.TxnDate.SetValue(iBill.DateAdd)
            End If
            If iBill.Memo.ToString.Length > 0 Then
                BillAddRq.Memo.SetValue(iBill.Memo)
            End If
            If iBill.RefNo.ToString.Length > 0 Then
                BillAddRq.RefNumber.SetValue(iBill.RefNo)
            End If

            'Finds out QuickBooks version before adding tax
            If iIncludeVAT Then
                ' The version year picks the flag name. A year such as 2007 sets
                ' AmountIncludesVAT, while 2008 or later sets IsTaxIncluded. Nothing is set when
                ' iIncludeVAT is False.
                If QBVersionYear < "2008" Then
                    BillAddRq.AmountIncludesVAT.SetValue(True)
                Else
                    BillAddRq.IsTaxIncluded.SetValue(True)
                End If

            End If

            If iBill.SalesTaxRef.ToString.Length > 0 Then
                BillAddRq.SalesTaxCodeRef.FullName.SetValue(iBill.SalesTaxRef)
            End If

            If iBill.Terms.ToString.Length > 0 Then
                BillAddRq.TermsRef.FullName.SetValue(iBill.Terms)
            End If

            ' An ExpenseList of zero or one character is treated as having no line list. In that
            ' case a single expense line is built from the row's ExpAccount, Amount and BillClass.
            ' Longer text is parsed as XML below.
            If iBill.ExpenseList.ToString.Length <= 1 Then

                expLineAdd = BillAddRq.ExpenseLineAddList.Append
                expLineAdd.AccountRef.FullName.SetValue(iBill.ExpAccount)
                expLineAdd.Amount.SetValue(iBill.Amount)
                ' In Visual Basic, a String compared to Nothing with = is also equal when the
                ' string is empty. Both a missing and an empty BillClass therefore skip the class
                ' reference.
                If Not (iBill.BillClass = Nothing) Then
                    expLineAdd.ClassRef.FullName.SetValue(iBill.BillClass)
                End If
            Else
                ' ExpenseList is read into a DataSet and only its first table is used. Each row of
                ' that table must have ExpAccount, Customer, Memo, TrnClass and Amount columns,
                ' because Item by name throws on a missing column.
                Dim dataset1 As New DataSet
                Dim reader As New System.IO.StringReader(iBill.ExpenseList)
                dataset1.ReadXml(reader)
                Dim i As Integer
                ' Rows are visited by index from 0 to Count - 1, so the lines keep the order they
                ' have in the XML.
                For i = 0 To dataset1.Tables(0).Rows.Count - 1

                    expLineAdd = BillAddRq.ExpenseLineAddList.Append
                    expLineAdd.AccountRef.FullName.SetValue(dataset1.Tables(0).Rows(i).Item("ExpAccount"))

                    ' A database null in the column is not Nothing, but its ToString is empty, so
                    ' the length test skips it as well as a missing value.
                    If Not dataset1.Tables(0).Rows(i).Item("Customer") Is Nothing AndAlso dataset1.Tables(0).Rows(i).Item("Customer").ToString.Length > 0 Then
                        expLineAdd.CustomerRef.FullName.SetValue(dataset1.Tables(0).Rows(i).Item("Customer"))
                    End If

                    If Not dataset1.Tables(0).Rows(i).Item("Memo") Is Nothing AndAlso dataset1.Tables(0).Rows(i).Item("Memo").ToString.Length > 0 Then
                        expLineAdd.Memo.SetValue(dataset1.Tables(0).Rows(i).Item("Memo"))
                    End If

                    If Not dataset1.Tables(0).Rows(i).Item("TrnClass") Is Nothing AndAlso dataset1.Tables(0).Rows(i).Item("TrnClass").ToString.Length > 0 Then
                        expLineAdd.ClassRef.FullName.SetValue(dataset1.Tables(0).Rows(i).Item("TrnClass"))
                    End If

                    Dim exAmount As Decimal
                    'Negative values must be sent
                    exAmount = CType(dataset1.Tables(0).Rows(i).Item("Amount"), Decimal)
                    ' The sign is flipped before sending. An Amount of 125.50 in the XML becomes
                    ' -125.50 on the line, and -40 becomes 40.
                    exAmount = exAmount * -1
                    ' The amount is parsed as Decimal for the negation and converted to Double for
                    ' SetValue.
                    expLineAdd.Amount.SetValue(CDbl(exAmount))

                Next
            End If

        End If


        log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' Overload that takes the expense lines as a typed table. Sending and status handling match
    ''' the single-row AddBill; only the request builder differs.
    ''' </summary>
    Public Function AddBill(ByRef iBill As CommonTables.BillsRow, ByVal expenselines As CommonTables.ExpenseLineDataTable, ByVal iIncludeVAT As Boolean) As Boolean

        Dim returncode As Boolean
        log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)

        Try
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As Interop.QBFC5.IMsgSetRequest

                'Create a new message set request and to the request list in the message set 
                'This method shows how to create a message set request object
                'when working cmultiple request.
                requestMsgSet = GetLatestMsgSetRequest()

                'Change default onError behavior. Default value is StopOnError which is set
                'by the class c'tor. If the application does not change this behavior (by
                'not calling the from anywhere, StopOnError behavior will automatically apply.
                requestMsgSet.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeContinue

                ' Overload resolution picks the four-argument builder. It reads lines from
                ' expenselines and never looks at the row's ExpenseList.
                BuildBillAddRq(requestMsgSet, iBill, expenselines, iIncludeVAT)

                log.Debug(requestMsgSet.ToXMLString())
                'AddAll the request to the message set request
                Dim responseMsgSet As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)

                If responseMsgSet Is Nothing Then returncode = False : Exit Function

                log.Debug(responseMsgSet.ToXMLString())
                Dim rsList As Interop.QBFC5.IResponseList

                rsList = responseMsgSet.ResponseList
                If rsList Is Nothing Then returncode = False : Exit Function


                If rsList.GetAt(0).StatusCode <> 0 Then
                    iBill.Status = "Error"
                    iBill.StatusMsg = rsList.GetAt(0).StatusMessage
                Else
                    iBill.Status = "Imported"
                    iBill.StatusMsg = ""

                    returncode = True
                    Return returncode
                End If

            Else
                Throw New AcctSoftCommon.ConnectionFailure()
            End If
            log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error(MethodBase.GetCurrentMethod().Name, ex)
            Throw (ex)
        End Try
        Return returncode
    End Function

    ''' <summary>
    ''' Sets the same header fields as the other bill builder and adds an AP account. Lines come
    ''' from the typed table, and their amounts are sent unchanged, unlike the XML path, which
    ''' negates them.
    ''' </summary>
    Private Sub BuildBillAddRq(ByRef requestMsgSet As Interop.QBFC5.IMsgSetRequest, ByVal billrow As CommonTables.BillsRow, ByVal expenselines As CommonTables.ExpenseLineDataTable, ByVal iIncludeVAT As Boolean)
        Dim expLineAdd As Interop.QBFC5.IExpenseLineAdd

        log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)

        If requestMsgSet Is Nothing Then
            Exit Sub
        Else

            'Add the request to the message set request. The request is really an empty 
            'BillAdd object.
            Dim BillAddRq As Interop.QBFC5.IBillAdd
            BillAddRq = requestMsgSet.AppendBillAddRq()

            BillAddRq.VendorRef.FullName.SetValue(billrow.Vendor)

            'send APAccount
            If billrow.APAccount.ToString.Length > 0 Then
                ' Of the two bill builders, only this one sets APAccountRef.
                BillAddRq.APAccountRef.FullName.SetValue(billrow.APAccount)
            End If

            If billrow.DateDue.ToString.Length > 0 Then
                BillAddRq.DueDate.SetValue(billrow.DateDue)
            End If
            If billrow.DateAdd.ToString.Length > 0 Then
                BillAddRq.TxnDate.SetValue(billrow.DateAdd)
            End If
            If billrow.Memo.ToString.Length > 0 Then
                BillAddRq.Memo.SetValue(billrow.Memo)
            End If
            If billrow.RefNo.ToString.Length > 0 Then
                BillAddRq.RefNumber.SetValue(billrow.RefNo)
            End If

            'Finds out QuickBooks version before adding tax
            If iIncludeVAT Then
                ' The same year split as the other builder applies: 2007 sets AmountIncludesVAT,
                ' and 2008 onward sets IsTaxIncluded.
                If QBVersionYear < "2008" Then
                    BillAddRq.AmountIncludesVAT.SetValue(True)
                Else
                    BillAddRq.IsTaxIncluded.SetValue(True)
                End If
            End If

            If billrow.SalesTaxRef.ToString.Length > 0 Then
                BillAddRq.SalesTaxCodeRef.FullName.SetValue(billrow.SalesTaxRef)
            End If

            If billrow.Terms.ToString.Length > 0 Then
                BillAddRq.TermsRef.FullName.SetValue(billrow.Terms)
            End If

            ' Appends one expense line per table row, in table order. An empty table appends no
            ' lines to the bill.
            For i = 0 To expenselines.Count - 1

                expLineAdd = BillAddRq.ExpenseLineAddList.Append
                expLineAdd.AccountRef.FullName.SetValue(expenselines(i).AccountRef)

                ' BillableStatus is set only when a customer is attached, so a line without
                ' CustomerRef carries neither a customer nor a billable flag. With a customer,
                ' Billable True gives bsBillable and False gives bsNotBillable.
                If Not String.IsNullOrEmpty(expenselines(i).CustomerRef) Then
                    expLineAdd.CustomerRef.FullName.SetValue(expenselines(i).CustomerRef)

                    If expenselines(i).Billable Then
                        expLineAdd.BillableStatus.SetValue(Interop.QBFC5.ENBillableStatus.bsBillable)
                    Else
                        expLineAdd.BillableStatus.SetValue(Interop.QBFC5.ENBillableStatus.bsNotBillable)
                    End If
                End If
                If Not String.IsNullOrEmpty(expenselines(i).Memo) Then
                    expLineAdd.Memo.SetValue(expenselines(i).Memo)
                End If

                If Not String.IsNullOrEmpty(expenselines(i).ClassRef) Then
                    expLineAdd.ClassRef.FullName.SetValue(expenselines(i).ClassRef)
                End If

                ' Amount is sent as the table holds it, so 80 stays 80 and -80 stays -80.
                expLineAdd.Amount.SetValue(expenselines(i).Amount)

            Next
        End If


        log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)

    End Sub

#End Region

#Region "Vendor Credits"



    ''' <summary>
    ''' Adds a vendor credit built from the bill row and typed expense lines, and writes back status
    ''' the same way AddBill does: Imported and True on status 0, Error with QuickBooks' message and
    ''' False otherwise. It has no Try block or logging, so exceptions, including ConnectionFailure,
    ''' reach the caller directly.
    ''' </summary>
    Public Function AddVendorCredit(ByRef iBill As CommonTables.BillsRow, ByVal expenselines As CommonTables.ExpenseLineDataTable, ByVal iIncludeVAT As Boolean) As Boolean

        If Not QBSessionMgr Is Nothing Then
            Dim requestMsgSet As Interop.QBFC5.IMsgSetRequest

            'Create a new message set request and to the request list in the message set 
            'This method shows how to create a message set request object
            'when working cmultiple request.
            requestMsgSet = GetLatestMsgSetRequest()

            'Change default onError behavior. Default value is StopOnError which is set
            'by the class c'tor. If the application does not change this behavior (by
            'not calling the from anywhere, StopOnError behavior will automatically apply.
            requestMsgSet.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeContinue

            ' The request goes into the set obtained above and is sent right after, with no debug
            ' XML written.
            BuildVendorCreditAddRq(requestMsgSet, iBill, expenselines, iIncludeVAT)

            'AddAll the request to the message set request
            Dim responseMsgSet As Interop.QBFC5.IMsgSetResponse = QBSessionMgr.DoRequests(requestMsgSet)

            ' An absent response or response list returns False without setting Status on the row.
            If responseMsgSet Is Nothing Then Return False

            Dim rsList As Interop.QBFC5.IResponseList

            rsList = responseMsgSet.ResponseList
            If rsList Is Nothing Then Return False

            If rsList.GetAt(0).StatusCode <> 0 Then
                iBill.Status = "Error"
                iBill.StatusMsg = rsList.GetAt(0).StatusMessage
                Return False
            Else
                iBill.Status = "Imported"
                iBill.StatusMsg = ""
            End If

            ' Reached only on status 0, after the row has been marked Imported.
            Return True

        Else
            Throw New AcctSoftCommon.ConnectionFailure()
        End If
    End Function

    ''' <summary>
    ''' Mirror of the typed BuildBillAddRq that writes to a VendorCreditAdd. It uses the same
    ''' optional header fields, the same VAT flag choice by version and the same per-line rules, and
    ''' passes amounts through unchanged.
    ''' </summary>
    Private Sub BuildVendorCreditAddRq(ByRef requestMsgSet As Interop.QBFC5.IMsgSetRequest, ByVal billrow As CommonTables.BillsRow, ByVal expenselines As CommonTables.ExpenseLineDataTable, ByVal iIncludeVAT As Boolean)

        If requestMsgSet Is Nothing Then
            Exit Sub
        Else

            'Add the request to the message set request. The request is really an empty 
            'VendorCreditAdd object.
            Dim VendorCreditAddRq As Interop.QBFC5.IVendorCreditAdd
            VendorCreditAddRq = requestMsgSet.AppendVendorCreditAddRq()

            VendorCreditAddRq.VendorRef.FullName.SetValue(billrow.Vendor)

            'send APAccount
            If billrow.APAccount.ToString.Length > 0 Then
                VendorCreditAddRq.APAccountRef.FullName.SetValue(billrow.APAccount)
            End If

            If billrow.DateDue.ToString.Length > 0 Then
                VendorCreditAddRq.DueDate.SetValue(billrow.DateDue)
            End If
            If billrow.DateAdd.ToString.Length > 0 Then
                VendorCreditAddRq.TxnDate.SetValue(billrow.DateAdd)
            End If
            If billrow.Memo.ToString.Length > 0 Then
                VendorCreditAddRq.Memo.SetValue(billrow.Memo)
            End If
            If billrow.RefNo.ToString.Length > 0 Then
                VendorCreditAddRq.RefNumber.SetValue(billrow.RefNo)
            End If

            'Finds out QuickBooks version before adding tax
            If iIncludeVAT Then
                ' The year split matches the bill builders: 2007 sets AmountIncludesVAT, and 2008
                ' onward sets IsTaxIncluded.
                If QBVersionYear < "2008" Then
                    VendorCreditAddRq.AmountIncludesVAT.SetValue(True)
                Else
                    VendorCreditAddRq.IsTaxIncluded.SetValue(True)
                End If
            End If
            If billrow.SalesTaxRef.ToString.Length > 0 Then
                VendorCreditAddRq.SalesTaxCodeRef.FullName.SetValue(billrow.SalesTaxRef)
            End If

            If billrow.Terms.ToString.Length > 0 Then
                VendorCreditAddRq.TermsRef.FullName.SetValue(billrow.Terms)
            End If

            Dim expLineAdd As Interop.QBFC5.IExpenseLineAdd

            ' Appends one expense line per row of expenselines, in order.
            For i = 0 To expenselines.Count - 1

                expLineAdd = VendorCreditAddRq.ExpenseLineAddList.Append
                expLineAdd.AccountRef.FullName.SetValue(expenselines(i).AccountRef)

                ' As with bills, the billable flag is set only when the line names a customer.
                If Not String.IsNullOrEmpty(expenselines(i).CustomerRef) Then
                    expLineAdd.CustomerRef.FullName.SetValue(expenselines(i).CustomerRef)

                    If expenselines(i).Billable Then
                        expLineAdd.BillableStatus.SetValue(Interop.QBFC5.ENBillableStatus.bsBillable)
                    Else
                        expLineAdd.BillableStatus.SetValue(Interop.QBFC5.ENBillableStatus.bsNotBillable)
                    End If
                End If
                If Not String.IsNullOrEmpty(expenselines(i).Memo) Then
                    expLineAdd.Memo.SetValue(expenselines(i).Memo)
                End If

                If Not String.IsNullOrEmpty(expenselines(i).ClassRef) Then
                    expLineAdd.ClassRef.FullName.SetValue(expenselines(i).ClassRef)
                End If

                expLineAdd.Amount.SetValue(expenselines(i).Amount)

            Next

        End If

    End Sub

#End Region

#Region "Receive Payment"


    ''' <summary>
    ''' Records a customer payment that matches a bank transaction. It builds a ReceivePaymentAdd,
    ''' sends it and hands the response and the transaction row to ParseRspStatus. Unlike the add
    ''' methods, it does not read the response status itself.
    ''' </summary>
    Public Overrides Sub ReceivePayment(ByRef iBankTran As CommonTables.BankTransactionsRow, ByVal iMemo As String, ByVal iAutoApply As Boolean)
        log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)
        Dim responseMsgSet As Interop.QBFC5.IMsgSetResponse

        Try
            If Not QBSessionMgr Is Nothing Then
                Dim requestMsgSet As Interop.QBFC5.IMsgSetRequest
                requestMsgSet = GetLatestMsgSetRequest()
                requestMsgSet.Attributes.OnError = Interop.QBFC5.ENRqOnError.roeContinue

                BuildReceivePaymentRq(requestMsgSet, iBankTran, iMemo, iAutoApply)

                log.Debug(requestMsgSet.ToXMLString())
                responseMsgSet = QBSessionMgr.DoRequests(requestMsgSet)
                log.Debug(responseMsgSet.ToXMLString())
                ' The response and the row go to ParseRspStatus, which the row is passed ByRef to.
                ParseRspStatus(responseMsgSet, iBankTran)

            Else
                Throw New AcctSoftCommon.ConnectionFailure()
            End If
            log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
        Catch ex As Exception
            log.Error(MethodBase.GetCurrentMethod().Name, ex)
            Throw (ex)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces whatever the message set holds with one ReceivePaymentAdd for the transaction's
    ''' date, amount, payee and memo, then chooses how the payment is applied.
    ''' </summary>
    Private Sub BuildReceivePaymentRq(ByRef requestMsgSet As Interop.QBFC5.IMsgSetRequest, ByRef iBankTran As CommonTables.BankTransactionsRow, ByVal iMemo As String, ByVal iAutoApply As Boolean)

        log.Debug("Enter:" & MethodBase.GetCurrentMethod().Name)

        ' Clearing first drops any requests already in the set returned by GetLatestMsgSetRequest,
        ' so only this payment is sent.
        requestMsgSet.ClearRequests()

        Dim PaymntAdd As Interop.QBFC5.IReceivePaymentAdd = requestMsgSet.AppendReceivePaymentAddRq()


        PaymntAdd.TxnDate.SetValue(iBankTran.TranDate)
        PaymntAdd.TotalAmount.SetValue(iBankTran.Amount)
        PaymntAdd.Memo.SetValue(iMemo)
        ' Payee is used as the customer's full name.
        PaymntAdd.CustomerRef.FullName.SetValue(iBankTran.Payee)
        ' A transaction with an AcctSoftID applies its whole Amount to that one QuickBooks
        ' transaction; for example, an Amount of 250 with an ID applies 250 to it. Without an ID,
        ' iAutoApply True sets IsAutoApply. When iAutoApply is False, neither option is set.
        If Not String.IsNullOrEmpty(iBankTran.AcctSoftID.ToString) Then
            Dim AddtoTrans As Interop.QBFC5.IAppliedToTxnAdd

            AddtoTrans = PaymntAdd.ORApplyPayment.AppliedToTxnAddList.Append

            AddtoTrans.TxnID.SetValue(iBankTran.AcctSoftID)
            AddtoTrans.PaymentAmount.SetValue(iBankTran.Amount)
        ElseIf iAutoApply Then

            'Generic Auto Apply
            PaymntAdd.ORApplyPayment.IsAutoApply.SetValue(True)
        End If

        log.Debug("Exit:" & MethodBase.GetCurrentMethod().Name)
    End Sub

#End Region

End Class
