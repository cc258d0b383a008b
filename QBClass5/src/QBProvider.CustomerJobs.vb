' Records the result of an add request on a bank transaction row, and reads active customers into
' a CustomersDataTable, both through QBFC message sets. ParseRspStatus reads only the first
' response of a response set and writes its status, message and transaction ID onto the row it is
' given. GetCustomerJobs builds one customer query, sends it through QBSessionMgr, and maps each
' returned customer to a row. Both methods write to the shared log on entry and exit.
Imports System.Runtime.InteropServices.Marshal
Imports Interop.QBFC5
Imports System.Reflection
Imports DateTime = System.DateTime
Imports AcctingBaseClass
Imports VelvoTix.CommonClasses
Imports VelvoTix.CommonClasses.CommonTables

Partial Public Class QBProvider
    Inherits AcctSoftBaseClass

    Enum InvoiceTypes
        CreditMemo
        Invoice
        SalesReceipt
        Payment
    End Enum

    ''' <summary>
    ''' A Nothing response set or response list returns without touching the row. Status code 0
    ''' marks the row "Imported", and any other code marks it "Error" with the response's
    ''' StatusMessage.
    ''' </summary>
    Private Sub ParseRspStatus(ByVal responseMsgSet As Interop.QBFC5.IMsgSetResponse, ByRef iBankTran As CommonTables.BankTransactionsRow)

        log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)

        If responseMsgSet Is Nothing Then Exit Sub
        Dim responseList As IResponseList = responseMsgSet.ResponseList

        If responseList Is Nothing Then Exit Sub

        If responseList.GetAt(0).StatusCode = 0 Then
            iBankTran.Status = "Imported"
            ' Detail is cast to the Ret interface that matches the response type, so each branch's
            ' type check and cast must agree. A successful response of any type not listed here is
            ' still marked "Imported", but its AcctSoftID is left unchanged.
            If responseList.GetAt(0).Type.GetValue = ENResponseType.rtCheckAddRs Then
                Dim qbCheck As Interop.QBFC5.ICheckRet = responseList.GetAt(0).Detail
                iBankTran.AcctSoftID = qbCheck.TxnID.GetValue
            ElseIf responseList.GetAt(0).Type.GetValue = ENResponseType.rtDepositAddRs Then
                Dim qbDeposit As Interop.QBFC5.IDepositRet = responseList.GetAt(0).Detail
                iBankTran.AcctSoftID = qbDeposit.TxnID.GetValue
            ElseIf responseList.GetAt(0).Type.GetValue = ENResponseType.rtReceivePaymentAddRs Then
                Dim qbPayment As Interop.QBFC5.IReceivePaymentRet = responseList.GetAt(0).Detail
                iBankTran.AcctSoftID = qbPayment.TxnID.GetValue
            ElseIf responseList.GetAt(0).Type.GetValue = ENResponseType.rtBillPaymentCheckAddRs Then
                Dim qbBillPayment As Interop.QBFC5.IBillPaymentCheckRet = responseList.GetAt(0).Detail
                iBankTran.AcctSoftID = qbBillPayment.TxnID.GetValue
            ElseIf responseList.GetAt(0).Type.GetValue = ENResponseType.rtCreditCardChargeAddRs Then
                Dim qbCreditCharge As Interop.QBFC5.ICreditCardChargeRet = responseList.GetAt(0).Detail
                iBankTran.AcctSoftID = qbCreditCharge.TxnID.GetValue
            ElseIf responseList.GetAt(0).Type.GetValue = ENResponseType.rtCreditCardCreditAddRs Then
                Dim qbCreditCredit As Interop.QBFC5.ICreditCardCreditRet = responseList.GetAt(0).Detail
                iBankTran.AcctSoftID = qbCreditCredit.TxnID.GetValue
            End If

        Else

            iBankTran.Status = "Error"
            iBankTran.Message = responseList.GetAt(0).StatusMessage

        End If

        log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
    End Sub

    ''' <summary>
    ''' The request is built, sent, and parsed in this one call. Without a session it throws before
    ''' any request is built. The caller gets Nothing when the response has no response list, and a
    ''' possibly empty table otherwise.
    ''' </summary>
    Public Overrides Function GetCustomerJobs(ByVal minimalresults As Boolean) As CommonTables.CustomersDataTable

        log.Debug("Enter:" & MethodBase.GetCurrentMethod.Name)
        Dim retcount As Integer
        Dim AcctNumber As String

        Dim iCustRetList As ICustomerRetList
        Dim iCustRet As ICustomerRet

        Dim iCustQuery As ICustomerQuery
        Try

            Dim dt As New CommonTables.CustomersDataTable
            Dim row As CommonTables.CustomersRow

            If QBSessionMgr Is Nothing Then
                Throw New Exception("Connection to QB required for QB payee retrieval")
            End If


            Dim reqMsgSet As IMsgSetRequest = GetLatestMsgSetRequest()
            ' Sets the whole request set to roll back if a request in it fails.
            reqMsgSet.Attributes.OnError = ENRqOnError.roeRollback

            iCustQuery = reqMsgSet.AppendCustomerQueryRq
            iCustQuery.ORCustomerListQuery.CustomerListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)
            ' The modified-date window runs from 1980 to the moment the request is built, so in
            ' practice only the active-only status narrows the results.
            iCustQuery.ORCustomerListQuery.CustomerListFilter.FromModifiedDate.SetValue(New DateTime(1980, 1, 1), False)
            iCustQuery.ORCustomerListQuery.CustomerListFilter.ToModifiedDate.SetValue(Now, False)
            ' With minimalresults, only these four elements come back. Address, balance and
            ' data-extension data are then absent, which the Nothing checks below allow for.
            If QBXMLVersion >= "4" And minimalresults Then
                iCustQuery.IncludeRetElementList.Add("Name")
                iCustQuery.IncludeRetElementList.Add("AccountNumber")
                iCustQuery.IncludeRetElementList.Add("FullName")
                iCustQuery.IncludeRetElementList.Add("Sublevel")
            End If
            ' Asks for data extensions with owner ID "0". These fill DataExtRetList, which is
            ' serialized below.
            iCustQuery.OwnerIDList.Add("0")
            log.Debug(reqMsgSet.ToXMLString())

            Dim respMsgSet As IMsgSetResponse = QBSessionMgr.DoRequests(reqMsgSet)
            ' A missing response list returns Nothing rather than an empty table, so callers must
            ' handle both.
            If respMsgSet.ResponseList Is Nothing = True Then Return Nothing

            log.Debug(respMsgSet.ToXMLString())

            Dim rs As IResponse = respMsgSet.ResponseList.GetAt(0)
            rs = respMsgSet.ResponseList.GetAt(0)

            ' Only the first response is read. If its Detail is Nothing, the empty table is
            ' returned.
            iCustRetList = rs.Detail

            If iCustRetList Is Nothing = False Then
                For retcount = 0 To iCustRetList.Count - 1
                    iCustRet = iCustRetList.GetAt(retcount)
                    ' A customer without an account number gets an empty string instead of a null
                    ' value.
                    If iCustRet.AccountNumber Is Nothing Then
                        AcctNumber = ""
                    Else
                        AcctNumber = iCustRet.AccountNumber.GetValue
                    End If
                    row = dt.NewCustomersRow
                    row.Name = iCustRet.Name.GetValue
                    row.FullName = iCustRet.FullName.GetValue
                    row.DisplayName = CreateDisplayName(iCustRet.Name.GetValue(), iCustRet.Sublevel.GetValue(), "Customer")
                    row.SubLevel = iCustRet.Sublevel.GetValue
                    row.AccountNumber = AcctNumber
                    If Not iCustRet.BillAddress Is Nothing Then
                        If Not iCustRet.BillAddress.Addr1 Is Nothing Then row.BillAddr1 = iCustRet.BillAddress.Addr1.GetValue
                        If Not iCustRet.BillAddress.Addr2 Is Nothing Then row.BillAddr2 = iCustRet.BillAddress.Addr2.GetValue
                        If Not iCustRet.BillAddress.City Is Nothing Then row.BillCity = iCustRet.BillAddress.City.GetValue
                        If Not iCustRet.BillAddress.PostalCode Is Nothing Then row.BillPostalCode = iCustRet.BillAddress.PostalCode.GetValue
                    End If
                    If Not iCustRet.Balance Is Nothing Then
                        row.Balance = CDec(iCustRet.Balance.GetValue)
                    End If
                    If Not iCustRet.TotalBalance Is Nothing Then
                        ' TotalBalance is stored as text, while Balance above is converted to
                        ' Decimal.
                        row.TotalBalance = CStr(iCustRet.TotalBalance.GetValue)
                    End If


                    If Not iCustRet.DataExtRetList Is Nothing Then
                        ' Appends an XML fragment to whatever DataExtensions already holds.
                        ' Element names go through EncodeLocalName and values through
                        ' SecurityElement.Escape, so a name "Due Date" with the value "A&B"
                        ' becomes <Due_x0020_Date>A&amp;B</Due_x0020_Date>. Extensions with no
                        ' value are skipped.
                        row.DataExtensions = row.DataExtensions & "<DataExtensions>" & vbCrLf
                        Dim i As Integer

                        For i = 0 To iCustRet.DataExtRetList.Count - 1

                            Dim iDataExtRet As IDataExtRet
                            iDataExtRet = iCustRet.DataExtRetList.GetAt(i)
                            If Not iDataExtRet.DataExtValue Is Nothing Then
                                row.DataExtensions = row.DataExtensions & "<" & System.Xml.XmlConvert.EncodeLocalName(iDataExtRet.DataExtName.GetValue) & ">" & System.Security.SecurityElement.Escape(iDataExtRet.DataExtValue.GetValue.ToString) & "</" & _
                                                        System.Xml.XmlConvert.EncodeLocalName(iDataExtRet.DataExtName.GetValue) & ">" & vbCrLf
                            End If
                        Next
                        row.DataExtensions = row.DataExtensions & "</DataExtensions>" & vbCrLf
                    End If


                    ' Each row is added only after all of its fields are set.
                    dt.AddCustomersRow(row)
                Next
            End If

            log.Debug("Exit:" & MethodBase.GetCurrentMethod.Name)
            Return dt
        Catch ex As Exception
            ' Any failure, including the missing-session exception, is logged and then rethrown to
            ' the caller.
            log.Error("Error getting other names.", ex)
            Throw ex
        End Try
    End Function

End Class
