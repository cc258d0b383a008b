' Shows a server page for a given error code and message and lets that page decide what the caller
' gets back. SetURL sends the code and message to the server page. When the page finishes loading,
' the DocumentCompleted handler sizes the window to the content. Once hidden fields report
' success, the handler sets DialogResult to OK for "TryAgain" or Cancel otherwise, then disposes
' the form.
Imports System.Web
Imports RegCommon
Imports VelvoTix.CommonClasses

Public Class webQBError

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeConfig()
    End Sub
    ''' <summary>
    ''' Sets the form title
    ''' </summary>
    ''' <remarks>Log file is written too</remarks>
    Private Sub InitializeConfig()
        Logger.log.Debug("Enter:" + Reflection.MethodBase.GetCurrentMethod.Name)

        Me.Text = AppConfig.GAcctImpConfig.ServiceName + " v" + My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString

        Logger.log.Debug("Exit:" + Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub
    Public Sub SetURL(ByVal errorNbr As String, ByVal errorMsg As String)
        Logger.log.Debug("Enter:" + Reflection.MethodBase.GetCurrentMethod.Name)
        Dim url As String
        Dim fspid As Integer = AppConfig.GFIConfig.FSPID
        Dim pName As String = My.Application.Info.ProductName.Replace(" ", "")
        ' Only the message is URL-encoded, so a message such as "a & b" cannot split the query
        ' string, while errorNbr is inserted as given. FSPID and BusinessID are zero-padded to
        ' four digits.
        url = AppConfig.GFIConfig.FI_CS_URL + pName + "/gsQBError.aspx?FSPID=" + fspid.ToString("0000") + "&Businessid=" + StartUp.GRegConfig.BusinessID.ToString("0000") + "&ProductName=" + pName + "&ErrorCode=" + errorNbr + "&ErrorMsg=" + System.Web.HttpUtility.UrlEncode(errorMsg)
        wbReg.Navigate(url)
        Logger.log.Debug("Exit:" + Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub

    Private Sub wbReg_DocumentCompleted(sender As Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbReg.DocumentCompleted
        Logger.log.Debug("Enter:" + Reflection.MethodBase.GetCurrentMethod.Name)


        Dim htmlDoc As System.Windows.Forms.HtmlDocument = CType(sender, WebBrowser).Document

        'resize form based on content size
        If (htmlDoc.Window.Size.Width + 25 > 900) Then
            wbReg.ScrollBarsEnabled = True
        ElseIf (htmlDoc.Window.Size.Width > 400) Then
            wbReg.ScrollBarsEnabled = False
            Me.Width = htmlDoc.Window.Size.Width + 6
        End If

        ' The height check runs after the width check and can override its scroll-bar choice. For
        ' a page 500 wide and 800 high, the width check turns scroll bars off and sets Width to
        ' 506. Then 825 exceeds 700, so scroll bars turn on and Width becomes 523 to leave room
        ' for them.
        If (htmlDoc.Window.Size.Height + 25 > 700) Then
            wbReg.ScrollBarsEnabled = True
            If (htmlDoc.Window.Size.Width + 25 < 900) Then
                Me.Width = htmlDoc.Window.Size.Width + 23
            End If
        ElseIf (htmlDoc.Window.Size.Height > 300) Then
            wbReg.ScrollBarsEnabled = False
            Me.Height = htmlDoc.Window.Size.Height + 25
        End If

        Try

            ' If the page lacks hdnStatus or hdnAction, GetElementById returns Nothing and the
            ' GetAttribute call throws. Control then lands in the Catch below, which logs the page
            ' body and shows it at 800 by 600 with scroll bars.
            If (htmlDoc.GetElementById("hdnStatus").GetAttribute("Value") = "Success") Then
                If htmlDoc.GetElementById("hdnAction").GetAttribute("Value") = "TryAgain" Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                End If

                Me.Dispose()

            End If
        Catch ex As Exception
            Logger.log.Debug("Error navigating to registration server. Error: " + htmlDoc.Body.InnerHtml)
            wbReg.ScrollBarsEnabled = True
            Me.Height = 600
            Me.Width = 800

        End Try



        Logger.log.Debug("Exit:" + Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub

    Private Sub wbRegistration_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Logger.log.Debug("Showing QB Access Error page.")
    End Sub


End Class
