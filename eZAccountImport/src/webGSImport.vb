' Shows a web page in an embedded browser and closes itself when that page reports success. A
' caller invokes SetURL to build the page address from the shared configuration and load it. The
' DocumentCompleted handler then reads hidden fields from each loaded page. That handler and the
' FormClosing handler can both turn off My.Settings.DisplayImport and save it: the first when the
' page asks for it, the second when the page's cbxDontShow box is checked as the window closes.
Imports System.Windows.Forms
Imports RegCommon
Imports System.Web
Imports VelvoTix.CommonClasses

Public Class webGSImport

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeConfig()

    End Sub
    ''' <summary>
    ''' Sizes the window
    ''' </summary>
    ''' <remarks>Log file is written too</remarks>
    Private Sub InitializeConfig()
        Logger.log.Debug("Enter:" + Reflection.MethodBase.GetCurrentMethod.Name)

        Me.Width = 894

        Logger.log.Debug("Exit:" + Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub
    Public Sub SetURL()
        Logger.log.Debug("Enter:" + Reflection.MethodBase.GetCurrentMethod.Name)
        Dim url As String
        Dim fspid As Integer = AppConfig.GFIConfig.FSPID
        Dim pName As String = My.Application.Info.ProductName.Replace(" ", "")
        ' Spaces are removed from the product name and FSPID is zero-padded to four digits, so
        ' FSPID 7 with product name "My App" gives FI_CS_URL +
        ' "MyApp/gsImport.aspx?FSPID=0007&ProductName=MyApp".
        url = AppConfig.GFIConfig.FI_CS_URL + pName + "/gsImport.aspx?FSPID=" + fspid.ToString("0000") + "&ProductName=" + pName
        wbImport.Navigate(url)
        Logger.log.Debug("Exit:" + Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub

    Private Sub wbReg_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles wbImport.DocumentCompleted
        Logger.log.Debug("Enter:" + Reflection.MethodBase.GetCurrentMethod.Name)

        Dim htmlDoc As HtmlDocument = CType(sender, WebBrowser).Document

        ' A page loaded here may lack hdnStatus or hdnAction;
        ' GetElementById returns Nothing for a missing id.
        Dim statusElement As HtmlElement = htmlDoc.GetElementById("hdnStatus")
        Dim actionElement As HtmlElement = htmlDoc.GetElementById("hdnAction")
        ' Only hdnStatus equal to "Success" closes the form. hdnAction is consulted only in that
        ' case, and any value but "DontShow" closes the form without changing the setting.
        If statusElement IsNot Nothing AndAlso statusElement.GetAttribute("Value") = "Success" Then
            If actionElement IsNot Nothing AndAlso actionElement.GetAttribute("Value") = "DontShow" Then
                My.Settings.DisplayImport = False
                My.Settings.Save()
            End If
            Me.Dispose()
        End If

        Logger.log.Debug("Exit:" + Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub
    Private Sub webGSAcctSel_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not wbImport.Document Is Nothing Then
            If Not wbImport.Document.GetElementById("cbxDontShow") Is Nothing Then
                ' GetAttribute returns the checked state as text, so it is compared
                ' case-insensitively with "True". If there is no document or no checkbox, the
                ' setting is left untouched.
                If String.Equals(wbImport.Document.GetElementById("cbxDontShow").GetAttribute("checked"), "True", StringComparison.OrdinalIgnoreCase) Then
                    'Set user option to not show form.
                    My.Settings.DisplayImport = False
                    My.Settings.Save()
                End If
            End If
        End If
    End Sub
    Private Sub wbRegistration_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Logger.log.Debug("Showing QB Access Error page.")
    End Sub

    Private Sub webGSImport_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        Dim y As Int32 = Me.Width
    End Sub
End Class
