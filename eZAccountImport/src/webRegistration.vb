' Runs the registration flow in an embedded browser and saves what the server page returns.
' Construction hides the browser and loads the welcome page. Each completed page then goes to the
' DocumentCompleted handler, which reloads the welcome page after a cancel; otherwise it shows and
' sizes the browser and acts on the hidden hdnAction field. "Registered" copies hidden-field
' values into a new registration configuration, writes it and hides the form, while "Exit" sets
' ExitApp and hides it. Closing the window directly also sets ExitApp.
Imports RegCommon
Imports VelvoTix.CommonClasses
Imports System.IO
Public Class webRegistration

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeConfig()
    End Sub
    ''' <summary>
    ''' Sets the form title and loads the welcome page
    ''' </summary>
    ''' <remarks>Log file is written too</remarks>
    Private Sub InitializeConfig()
        Logger.log.Debug("Enter:" + Reflection.MethodBase.GetCurrentMethod.Name)

        Me.Text = AppConfig.GAcctImpConfig.ServiceName + " v" + My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString

        Dim url As String
        Dim fspid As Integer = AppConfig.GFIConfig.FSPID
        Dim pName As String = My.Application.Info.ProductName.Replace(" ", "")


        url = AppConfig.GFIConfig.FI_CS_URL + pName + "/gsWelcome.aspx?FSPID=" + fspid.ToString("0000") + "&ProductName=" + pName
        ' The browser stays hidden until the first page finishes loading, when the
        ' DocumentCompleted handler makes it visible. Assigning Url starts that navigation.
        Me.wbReg.Visible = False

        wbReg.Url = New Uri(url)


        Logger.log.Debug("Exit:" + Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub
    Public Sub SetURL(ByVal url As String)
        Logger.log.Debug("Enter:" + Reflection.MethodBase.GetCurrentMethod.Name)

        wbReg.Navigate(url)

        Logger.log.Debug("Exit:" + Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub
    ''' <summary>
    ''' Retrieve reg info from the browser registration page.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Retrieve reg info</remarks>
    Private Sub wbReg_DocumentCompleted(sender As Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbReg.DocumentCompleted
        Logger.log.Debug("Enter:" + Reflection.MethodBase.GetCurrentMethod.Name)

        Dim htmlDoc As System.Windows.Forms.HtmlDocument = CType(sender, WebBrowser).Document

        ' A title containing "Canceled" sends the user back to the same welcome address built at
        ' construction, without resizing or reading any fields.
        If htmlDoc.Title.Contains("Canceled") Then
            Dim url As String
            Dim fspid As Integer = AppConfig.GFIConfig.FSPID
            Dim pName As String = My.Application.Info.ProductName.Replace(" ", "")


            url = AppConfig.GFIConfig.FI_CS_URL + pName + "/gsWelcome.aspx?FSPID=" + fspid.ToString("0000") + "&ProductName=" + pName

            wbReg.Url = New Uri(url)
        Else

            wbReg.Visible = True

            'resize form based on content size
            If (htmlDoc.Window.Size.Width + 25 > 1000) Then
                wbReg.ScrollBarsEnabled = True
            ElseIf (htmlDoc.Window.Size.Width > 400) Then
                wbReg.ScrollBarsEnabled = False
                Me.Width = htmlDoc.Window.Size.Width + 8
            End If


            ' This follows the width check's scheme with larger limits. A page 600 by 500 gives
            ' Width 608 and Height 545 with scroll bars off. A height of 780 gives 805, which
            ' exceeds 800, so scroll bars turn on and the size is left as it was.
            If (htmlDoc.Window.Size.Height + 25 > 800) Then
                wbReg.ScrollBarsEnabled = True
            ElseIf (htmlDoc.Window.Size.Height > 300) Then
                wbReg.ScrollBarsEnabled = False
                Me.Height = htmlDoc.Window.Size.Height + 45
            End If


            ' A page without hdnAction, or with any value other than "Registered" or "Exit",
            ' leaves the form open.
            If htmlDoc.GetElementById("hdnAction") IsNot Nothing AndAlso htmlDoc.GetElementById("hdnAction").GetAttribute("Value") = "Registered" Then
                ' Address and business fields start as empty strings, so any optional hidden field
                ' the page omits is saved as empty.
                Dim addr As New Address
                addr.SetFullAddress("", "", "", "", "", "")
                Dim busInfo As CommonStructs.BusinessRegInfo
                busInfo = Nothing
                busInfo.BusinessName = ""
                busInfo.BusinessType = ""
                busInfo.ContactSuffix = ""
                busInfo.ContactTitle = ""
                busInfo.PhoneExt = ""
                busInfo.PhoneNbr = ""

                'pick up registration information.
                If Not htmlDoc.GetElementById("hdnBusinessName") Is Nothing Then busInfo.BusinessName = htmlDoc.GetElementById("hdnBusinessName").GetAttribute("Value")
                If Not htmlDoc.GetElementById("hdnPhoneNbr") Is Nothing Then busInfo.PhoneNbr = htmlDoc.GetElementById("hdnPhoneNbr").GetAttribute("Value")
                If Not htmlDoc.GetElementById("hdnAddr1") Is Nothing Then addr.Addr1 = htmlDoc.GetElementById("hdnAddr1").GetAttribute("Value")
                If Not htmlDoc.GetElementById("hdnAddr2") Is Nothing Then addr.Addr2 = htmlDoc.GetElementById("hdnAddr2").GetAttribute("Value")
                If Not htmlDoc.GetElementById("hdnCity") Is Nothing Then addr.City = htmlDoc.GetElementById("hdnCity").GetAttribute("Value")
                If Not htmlDoc.GetElementById("hdnState") Is Nothing Then addr.State = htmlDoc.GetElementById("hdnState").GetAttribute("Value")
                If Not htmlDoc.GetElementById("hdnZip") Is Nothing Then addr.Zip = htmlDoc.GetElementById("hdnZip").GetAttribute("Value")
                ' From here the hidden fields are read without a Nothing check, so the page must
                ' supply hdnFirstName through hdnQBCountry and hdnBusinessID. A missing one throws
                ' out of this handler before anything is written.
                busInfo.ContactFirstName = htmlDoc.GetElementById("hdnFirstName").GetAttribute("Value")
                busInfo.ContactLastName = htmlDoc.GetElementById("hdnLastName").GetAttribute("Value")
                busInfo.Email = htmlDoc.GetElementById("hdnEmail").GetAttribute("Value")
                busInfo.SoftwareVersion = htmlDoc.GetElementById("hdnQBVersion").GetAttribute("Value")
                busInfo.SoftwareYear = htmlDoc.GetElementById("hdnQBYear").GetAttribute("Value")
                ' Country, version and year are also kept in the shared _AcctingSoftware fields,
                ' and the country becomes GRegConfig.CountryCode below.
                _AcctingSoftwareCountry = htmlDoc.GetElementById("hdnQBCountry").GetAttribute("Value")
                _AcctingSoftwareVersion = busInfo.SoftwareVersion
                _AcctingSoftwareYear = busInfo.SoftwareYear

                'save registration info
                GRegConfig = New RegCommon.RegConfiguration.RegistrationConfig
                ' Each registration replaces the shared GRegConfig with a fresh
                ' RegistrationConfig, so no values from an earlier one carry over. FSPID comes
                ' from GAcctImpConfig, not from the GFIConfig used to build URLs.
                GRegConfig.FIName = ""
                ' A non-empty hdnBusinessID must parse as an integer and marks the client Active.
                ' An empty one leaves BusinessID unassigned and the status NotSet.
                If Not String.IsNullOrEmpty(htmlDoc.GetElementById("hdnBusinessID").GetAttribute("Value")) Then
                    GRegConfig.BusinessID = Integer.Parse(htmlDoc.GetElementById("hdnBusinessID").GetAttribute("Value"))
                    GRegConfig.RegStatus = RegCommon.RegCommon.ClientStatus.Active
                Else
                    GRegConfig.RegStatus = RegCommon.RegCommon.ClientStatus.NotSet
                End If
                GRegConfig.Addr = addr
                GRegConfig.BusRegInfo = busInfo
                GRegConfig.CountryCode = _AcctingSoftwareCountry
                GRegConfig.FSPID = AppConfig.GAcctImpConfig.FSPID
                GRegConfig.ProductName = My.Application.Info.ProductName
                GRegConfig.SetPath(_MyAppDataPath)
                GRegConfig.Write()

                ' Hide rather than Close keeps the form instance and does not raise FormClosed,
                ' whose handler would set ExitApp.
                Me.Hide()

            ElseIf htmlDoc.GetElementById("hdnAction") IsNot Nothing AndAlso (htmlDoc.GetElementById("hdnAction").GetAttribute("Value") = "Exit") Then
                ' The page's Exit action is flagged through ExitApp just as closing the window is,
                ' but the form is only hidden.
                ExitApp = True
                Me.Hide()
            End If
        End If

        Logger.log.Debug("Exit:" + Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub

    Private Sub wbRegistration_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Logger.log.Debug("Showing registration page.")
    End Sub

    Private Sub webRegistration_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the window, rather than the page's Registered or Exit hides, ends the application.
        ExitApp = True
    End Sub

    Private Sub wbReg_Navigated(sender As Object, e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles wbReg.Navigated
        Dim x As String = ""


    End Sub

    Private Sub wbReg_Navigating(sender As Object, e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbReg.Navigating
        Dim x As String = ""

    End Sub
End Class
