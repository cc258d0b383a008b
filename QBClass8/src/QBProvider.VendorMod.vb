Imports QBFC8Lib
Imports AcctingBaseClass.AcctSoftCommon
Imports VelvoTix.CommonClasses.CommonTables

Partial Public Class QBProvider
    Inherits AcctingBaseClass.AcctSoftBaseClass

#Region "Vendor Mod"

    ''' <summary>
    ''' Every vendor with the ListID and EditSequence that UpdateVendor needs, and its account
    ''' number, company, contact and address.
    ''' </summary>
    Public Overrides Function GetVendorsWithFullInfo() As VendorsDataTable
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        ' QBSessionMgr is set only by the connect code, so a provider that never connected fails
        ' here before any request is built.
        If QBSessionMgr Is Nothing Then Throw New ConnectionFailure()
        ' The request's qbXML version and country come from QBXMLVersion and the country code, and
        ' this call can throw InvalidAcctSoftVersion.
        Dim requestMsgSet As QBFC8Lib.IMsgSetRequest = GetLatestMsgSetRequest()
        requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeStop
        requestMsgSet.AppendVendorQueryRq()
        log.Debug(requestMsgSet.ToXMLString)
        ' Only one query is appended, so its response is always at index 0.
        Dim response As QBFC8Lib.IResponse = QBSessionMgr.DoRequests(requestMsgSet).ResponseList.GetAt(0)
        ' Status 1 means the company has no vendors.
        If response.StatusCode > 1 Then Throw New GeneralAcctSoftException(response.StatusMessage)

        Dim vendors As New VendorsDataTable
        ' When the status is 1 there is no detail, so this is Nothing and an empty table is
        ' returned.
        Dim retList As QBFC8Lib.IVendorRetList = response.Detail
        If retList IsNot Nothing Then
            For i As Integer = 0 To retList.Count - 1
                Dim ret As QBFC8Lib.IVendorRet = retList.GetAt(i)
                Dim row As VendorsRow = vendors.NewVendorsRow
                row.ListID = ret.ListID.GetValue
                row.EditSequence = ret.EditSequence.GetValue
                row.Name = ret.Name.GetValue
                ' Every vendor is treated as top level, with FullName the same as Name and
                ' SubLevel 0.
                row.FullName = row.Name
                row.SubLevel = 0
                row.DisplayName = CreateDisplayName(row.Name, 0, "Vendor")
                ' Optional fields QuickBooks leaves out become "" through ValueText rather than
                ' raising.
                row.AccountNumber = ValueText(ret.AccountNumber)
                row.Company = ValueText(ret.CompanyName)
                row.Email = ValueText(ret.Email)
                row.Phone = ValueText(ret.Phone)
                ' A vendor without an address leaves all six address columns unassigned.
                If ret.VendorAddress IsNot Nothing Then
                    row.BillAddr1 = ValueText(ret.VendorAddress.Addr1)
                    row.BillAddr2 = ValueText(ret.VendorAddress.Addr2)
                    row.BillCity = ValueText(ret.VendorAddress.City)
                    row.BillState = ValueText(ret.VendorAddress.State)
                    row.BillPostalCode = ValueText(ret.VendorAddress.PostalCode)
                    row.Country = ValueText(ret.VendorAddress.Country)
                End If
                vendors.AddVendorsRow(row)
            Next
        End If
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Return vendors
    End Function

    ''' <summary>
    ''' Writes the row's company, account number, contact and address to the vendor. A row
    ''' without a ListID (a vendor just added) is found by name.
    ''' </summary>
    Public Overrides Sub UpdateVendor(ByVal iVendor As VendorsRow)
        log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        If QBSessionMgr Is Nothing Then Throw New ConnectionFailure()
        ' A row without a ListID takes both its ListID and EditSequence from a fresh full vendor
        ' query, so the EditSequence is current.
        If String.IsNullOrEmpty(iVendor.ListID) Then
            ' Single quotes are doubled for the Select filter, so a name such as O'Brien becomes
            ' 'O''Brien'. If several vendors share the name, the first match is used.
            Dim found() As DataRow = GetVendorsWithFullInfo().Select("Name = '" & iVendor.Name.Replace("'", "''") & "'")
            If found.Length = 0 Then Throw New GeneralAcctSoftException("There is no vendor named " & iVendor.Name & ".")
            ' The found IDs are written back into the caller's row, so a later call skips the
            ' lookup.
            iVendor.ListID = found(0)("ListID")
            iVendor.EditSequence = found(0)("EditSequence")
        End If

        Dim requestMsgSet As QBFC8Lib.IMsgSetRequest = GetLatestMsgSetRequest()
        requestMsgSet.Attributes.OnError = QBFC8Lib.ENRqOnError.roeStop
        Dim VendorMod As QBFC8Lib.IVendorMod = requestMsgSet.AppendVendorModRq()
        VendorMod.ListID.SetValue(iVendor.ListID)
        ' QuickBooks matches this EditSequence against the vendor's current one. A stale value
        ' comes back as a nonzero status and raises below.
        VendorMod.EditSequence.SetValue(iVendor.EditSequence)
        ' Each field is sent only when it is non-empty. Blanking a field in the row therefore
        ' leaves the QuickBooks value unchanged instead of clearing it.
        If Not String.IsNullOrEmpty(iVendor.Company) Then VendorMod.CompanyName.SetValue(iVendor.Company)
        If Not String.IsNullOrEmpty(iVendor.AccountNumber) Then VendorMod.AccountNumber.SetValue(iVendor.AccountNumber)
        If Not String.IsNullOrEmpty(iVendor.Email) Then VendorMod.Email.SetValue(iVendor.Email)
        If Not String.IsNullOrEmpty(iVendor.Phone) Then VendorMod.Phone.SetValue(iVendor.Phone)
        If Not String.IsNullOrEmpty(iVendor.BillAddr1) Then VendorMod.VendorAddress.Addr1.SetValue(iVendor.BillAddr1)
        If Not String.IsNullOrEmpty(iVendor.BillAddr2) Then VendorMod.VendorAddress.Addr2.SetValue(iVendor.BillAddr2)
        If Not String.IsNullOrEmpty(iVendor.BillCity) Then VendorMod.VendorAddress.City.SetValue(iVendor.BillCity)
        If Not String.IsNullOrEmpty(iVendor.BillState) Then VendorMod.VendorAddress.State.SetValue(iVendor.BillState)
        If Not String.IsNullOrEmpty(iVendor.BillPostalCode) Then VendorMod.VendorAddress.PostalCode.SetValue(iVendor.BillPostalCode)
        If Not String.IsNullOrEmpty(iVendor.Country) Then VendorMod.VendorAddress.Country.SetValue(iVendor.Country)
        log.Debug(requestMsgSet.ToXMLString)

        Dim response As QBFC8Lib.IResponse = QBSessionMgr.DoRequests(requestMsgSet).ResponseList.GetAt(0)
        ' Unlike the query, any nonzero status is an error here.
        If response.StatusCode <> 0 Then Throw New GeneralAcctSoftException(response.StatusMessage)
        Dim ret As QBFC8Lib.IVendorRet = response.Detail
        ' The new EditSequence is stored in the row, so the same row can be updated again without
        ' another query.
        iVendor.EditSequence = ret.EditSequence.GetValue
        log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>The text of an optional value, "" when QuickBooks sent none.</summary>
    Private Shared Function ValueText(ByVal value As Object) As String
        If value Is Nothing Then Return ""
        ' GetValue is called late bound on the Object, so any QBFC value type that has GetValue
        ' can be passed in.
        Return CStr(value.GetValue)
    End Function

#End Region

End Class
