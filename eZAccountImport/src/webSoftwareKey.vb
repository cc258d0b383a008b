' Hosts an embedded browser that shows a remote software-key page and acts on the result the page
' reports. The constructor builds the page URL from configuration and points the browser at it.
' Each time a document finishes loading, the handler first resizes the form to fit the page, then
' reads hidden fields to enter demo mode, save a validated key, or request application exit,
' hiding the form in each case. Closing the form, rather than having the page hide it, also sets
' ExitApp.
Imports VelvoTix.CommonClasses
Imports eZ_Account_Import.AppConfig

Public Class webSoftwareKey

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeConfig()

    End Sub

    Private Sub InitializeConfig()
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)

        Me.Text = GAcctImpConfig.ServiceName & " v" & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString
        Dim fil_Url As String
        Dim intFSPID As Integer = GFIConfig.FSPID
        Dim strProduct As String = My.Application.Info.ProductName.Replace(" ", "")
        ' FSPID is zero-padded to four digits, so 6 becomes 0006, and spaces are removed from the
        ' product name so it can serve as a path segment.
        fil_Url = GFIConfig.FI_CS_URL & strProduct & "/gsSoftwareKey.aspx?FSPID=" & intFSPID.ToString("0000") & "&BusinessID=" & GRegConfig.BusinessID.ToString
        wbSoftware.Url = New Uri(fil_Url)
        Logger.log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    Public Sub SetURL(ByVal url As String)
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        wbSoftware.Navigate(url)
        Logger.log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    Private Sub wbReg_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbSoftware.DocumentCompleted
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Dim strAction As String
        Dim doc As HtmlDocument = DirectCast(sender, System.Windows.Forms.WebBrowser).Document
        ' Width rules: a page 880 wide gives 905, over 900, so scroll bars turn on; a page 500
        ' wide turns them off and sets the form to 514; a page 400 or narrower leaves the form as
        ' it is.
        If (doc.Window.Size.Width + 25) > 900 Then
            wbSoftware.ScrollBarsEnabled = True
        ElseIf doc.Window.Size.Width > 400 Then
            wbSoftware.ScrollBarsEnabled = False
            Me.Width = doc.Window.Size.Width + 14
        End If
        ' The height check runs second, so its ScrollBarsEnabled setting overrides the width
        ' check; a page 400 high sets the form to 435, and a page of at least 576 adds scroll bars
        ' and 23 pixels of width while the page is narrower than 875.
        If (doc.Window.Size.Height + 25) > 600 Then
            wbSoftware.ScrollBarsEnabled = True
            If (doc.Window.Size.Width + 25) < 900 Then
                Me.Width = (doc.Window.Size.Width + 23)
            End If
        ElseIf doc.Window.Size.Height > 300 Then
            wbSoftware.ScrollBarsEnabled = False
            Me.Height = doc.Window.Size.Height + 35
        End If
        ' GetElementById returns Nothing for a missing field, so a page without these fields ends
        ' up in the Catch, which logs the body and opens the form to 800 by 600 so the page can be
        ' read.
        Try
            strAction = doc.GetElementById("hdnAction").GetAttribute("Value")
            ' Any status other than exactly "Success" takes no action and leaves the form showing
            ' the page.
            If doc.GetElementById("hdnStatus").GetAttribute("Value") = "Success" Then
                Select Case strAction
                    Case "Demo"
                        GDemoImportNbr = 0
                        ShowDemo = True
                        Logger.log.Info("Demo of software valdiated.")
                        Me.Hide()

                    Case "KeyValidated"
                        Dim strSoftwareKey As String = doc.GetElementById("hdnSoftwareKey").GetAttribute("Value")
                        ' The key must have at least four hyphen-separated parts; with fewer, the
                        ' index throws into the Catch, and extra parts are ignored.
                        Dim parts() As String = strSoftwareKey.Split("-"c)
                        _SoftwareKey.SaveSoftwareKey(My.Application.Info.ProductName, parts(0), parts(1), parts(2), parts(3))
                        Dim strVal As String
                        ' FSPID 0 or 6 uses the general message, and any other value uses the FI
                        ' message; both put the service name in place of <%AppName%>.
                        If GFIConfig.FSPID = 0 Or GFIConfig.FSPID = 6 Then
                            strVal = My.Resources.Resources.KeyAccepted.Replace("<%AppName%>", GAcctImpConfig.ServiceName)
                        Else
                            strVal = My.Resources.Resources.FIKeyAccepted.Replace("<%AppName%>", GAcctImpConfig.ServiceName)
                        End If
                        MsgBox(strVal, MsgBoxStyle.OkOnly, "Informational")
                        Logger.log.Info("Softwarekey entered and validated. ")
                        Me.Hide()

                    Case "Exit"
                        ExitApp = True
                        Logger.log.Info("gsSoftware said exit the application")
                        Me.Hide()

                    Case Else
                        Logger.log.Error("Unknown response received from gsSoftware.aspx")
                End Select
            End If
        Catch ex As Exception
            Logger.log.Debug("Error navigating to software key server. Error: " & doc.Body.InnerHtml)
            wbSoftware.ScrollBarsEnabled = True
            Me.Height = 600
            Me.Width = 800
        End Try
        Logger.log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    Private Sub wbSoftwareKey_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' This runs on any close, including after a successful key, so callers see ExitApp set
        ' whenever the form is closed.
        ExitApp = True
    End Sub

    Private Sub wbRegistration_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Logger.log.Debug("Showing registration page.")
    End Sub

End Class
