Imports VelvoTix

''' <summary>
''' Shows a getting-started web page for account selection, closes itself when the page reports
''' success, and records the user's choice not to see it again.
''' </summary>
Public Class webGSAcctSel
    Sub New()
        ' Must be called first.
        InitializeComponent()

        InitializeConfig()
    End Sub
    ''' <summary>
    ''' Fixes the form width at 894 pixels on creation.
    ''' </summary>
    Private Sub InitializeConfig()
        CommonClasses.Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Me.Width = 894
        CommonClasses.Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub
    Public Sub SetURL()
        CommonClasses.Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)

        Dim FSPID As Integer
        Dim ProductName As String
        Dim FIURL As String
        Dim sURL As String

        FSPID = AppConfig.GFIConfig.FSPID
        ProductName = My.Application.Info.ProductName.Replace(" ", "")
        FIURL = AppConfig.GFIConfig.FI_CS_URL

        ' The FSPID is padded to four digits, so 42 becomes 0042, and spaces are removed from the
        ' product name, so "My App" becomes "MyApp" in both the path and the query.
        sURL = FIURL & ProductName & "/gsAcctSel.aspx?FSPID=" & FSPID.ToString("0000") & "&ProductName=" & ProductName

        wbAcctSel.Navigate(sURL)
        CommonClasses.Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub
    ''' <summary>
    ''' Runs after each page load; only a hidden status of Success closes the form, and a hidden
    ''' action of DontShow also saves the opt-out.
    ''' </summary>
    Private Sub wbReg_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbAcctSel.DocumentCompleted
        Dim objEleStatus As HtmlElement
        Dim objEleAction As HtmlElement

        CommonClasses.Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim HtmlDoc As HtmlDocument = DirectCast(sender, WebBrowser).Document

        wbAcctSel.ScrollBarsEnabled = True

        objEleStatus = HtmlDoc.GetElementById("hdnStatus")
        If objEleStatus IsNot Nothing AndAlso objEleStatus.GetAttribute("Value") = "Success" Then
            objEleAction = HtmlDoc.GetElementById("hdnAction")
            If objEleAction IsNot Nothing AndAlso objEleAction.GetAttribute("Value") = "DontShow" Then
                My.Settings.DisplaygsReview = False
                My.Settings.Save()
            End If
            Me.Dispose()
            fmAccountSel.Focus()
        End If
        CommonClasses.Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' On close, a checked "don't show" box on the page saves the opt-out, comparing the attribute
    ''' with "True" case-insensitively.
    ''' </summary>
    Private Sub webGSAcctSel_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If IsNothing(wbAcctSel.Document) = False Then
            If IsNothing(wbAcctSel.Document.GetElementById("cbxDontShow")) = False Then

                If String.Equals(wbAcctSel.Document.GetElementById("cbxDontShow").GetAttribute("checked"), "True", StringComparison.OrdinalIgnoreCase) Then
                    My.Settings.DisplaygsReview = False
                    My.Settings.Save()
                End If
            End If
        End If

    End Sub

    Private Sub wbRegistration_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        CommonClasses.Logger.log.Debug("Showing QB Access Error page.")
    End Sub

    Private Sub webGSAcctSel_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        Dim i As Integer
        i = Me.Width
        Return
    End Sub
End Class
