' Collects a four-part software key and verifies it, or lets the user take a demo, purchase, get
' help or exit. At construction, InitializeConfig colours the info label and fills the
' instructions from configuration. When purchasing is turned off, it also drops the first column
' of the button table. The four key boxes move focus forward as each one fills. Only the exit
' button and closing the form set StartUp.ExitApp; a verified key hides the form without setting
' it.
Option Strict On

Imports VelvoTix.CommonClasses

Public Class fmSoftwareKey

    Private _AppConfig As New AppConfig

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeConfig()

    End Sub

    ''' <summary>
    ''' Applies configuration-driven styling and text once, right after the designer has created the
    ''' controls, so the button table already holds its columns here.
    ''' </summary>
    Private Sub InitializeConfig()
        ' FromArgb takes the configured integer as a packed ARGB value, so the alpha byte stored
        ' in configuration also carries through.
        lblSoftwareInfo.ForeColor = Drawing.Color.FromArgb(AppConfig.GFIConfig.SectionLblFontColor)
        lblSoftwareInfo.BackColor = Drawing.Color.FromArgb(AppConfig.GFIConfig.SectionLblBGColor)
        ' The two resource strings carry different placeholders, so each branch substitutes only
        ' the tokens its own text uses.
        If AppConfig.GAcctImpConfig.PurchaseButton Then
            InstructionsLbl.Text = My.Resources.SoftwareKeyLbl.Replace("<%ServiceName%>", AppConfig.GAcctImpConfig.ServiceName)
        Else
            InstructionsLbl.Text = My.Resources.FISoftwareKeyLbl.Replace("<%Support%>", AppConfig.GAcctImpConfig.ContactEmail)
            ' Runs on the result of the previous Replace so both placeholders end up substituted
            ' in the one label.
            InstructionsLbl.Text = InstructionsLbl.Text.Replace("<%ServiceName%>", AppConfig.GAcctImpConfig.ServiceName)
            ' Removes each control placed in column 0 of the button table before that column's
            ' style is removed below.
            For Each ctrl As Control In tblpButtons.Controls
                Dim c As Integer = tblpButtons.GetColumn(ctrl)
                If c = 0 Then
                    tblpButtons.Controls.Remove(ctrl)
                End If
            Next
            ' Deleting the column style does not move the remaining controls, so the loop after it
            ' shifts each one left by one. For example, a control in column 2 moves to column 1.
            ' Controls left at this point sit in column 1 or higher, so the new index stays at 0
            ' or above.
            tblpButtons.ColumnStyles.RemoveAt(0)
            For Each ctrl As Control In tblpButtons.Controls
                Dim c As Integer = tblpButtons.GetColumn(ctrl)
                tblpButtons.SetColumn(ctrl, c - 1)
            Next
        End If

    End Sub

    Private Sub FILogoPic_Click(sender As Object, e As EventArgs)
        GotoFISite()
    End Sub
    ''' <summary>
    ''' Each segment is upper-cased, so a key typed in lower case is checked the same as one typed
    ''' in capitals. If VerifyKeys returns False the form stays open for another try.
    ''' </summary>
    Private Sub EnterKeyBtn_Click(sender As Object, e As EventArgs) Handles EnterKeyBtn.Click
        Dim Key1 As String = Key1TB.Text.ToUpper
        Dim Key2 As String = Key2TB.Text.ToUpper
        Dim Key3 As String = Key3TB.Text.ToUpper
        Dim Key4 As String = Key4TB.Text.ToUpper

        If VerifyKeys(StartUp.GRegConfig.FSPID, StartUp.GRegConfig.BusinessID, My.Application.Info.ProductName, My.Application.Info.Version.ToString, Key1, Key2, Key3, Key4) Then Me.Hide()

    End Sub

    Private Sub DemoBtn_Click(sender As Object, e As EventArgs) Handles DemoBtn.Click
        ProcessDemoRequest(Me)
    End Sub
    Private Sub ExitBtn_Click(sender As Object, e As EventArgs) Handles ExitBtn.Click
        StartUp.ExitApp = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Closing the window counts as exiting, the same as ExitBtn, so the caller sees ExitApp set
    ''' either way.
    ''' </summary>
    Private Sub fmSoftwareKey_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        StartUp.ExitApp = True
        Me.Hide()
    End Sub

    Private Sub PurchaseBtn_Click(sender As Object, e As EventArgs)
        PurchaseNow()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Help.ShowHelp(Me, StartUp._HelpFile, "CC_Windows_Activation.htm")
    End Sub

    ''' <summary>
    ''' Focus advances only when the text length equals exactly 4. Typing the fourth character moves
    ''' on, but pasting five or more characters leaves focus where it is. The last box hands focus
    ''' to EnterKeyBtn.
    ''' </summary>
    Private Sub Key1TB_TextChanged(sender As Object, e As EventArgs) Handles Key1TB.TextChanged
        If Key1TB.Text.Length = 4 Then Key2TB.Focus()
    End Sub

    Private Sub Key2TB_TextChanged(sender As Object, e As EventArgs) Handles Key2TB.TextChanged
        If Key2TB.Text.Length = 4 Then Key3TB.Focus()
    End Sub

    Private Sub Key3TB_TextChanged(sender As Object, e As EventArgs) Handles Key3TB.TextChanged
        If Key3TB.Text.Length = 4 Then Key4TB.Focus()
    End Sub

    Private Sub Key4TB_TextChanged(sender As Object, e As EventArgs) Handles Key4TB.TextChanged
        If Key4TB.Text.Length = 4 Then EnterKeyBtn.Focus()
    End Sub

    Private Sub tsmHowDo_Click(sender As Object, e As EventArgs)
        ' Enter and exit debug lines use the reflected method name, so the same pair can be copied
        ' between handlers unchanged.
        Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        ShowHelp("SoftwareKey", "HowDoI")
        Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub tsmContext_Click(sender As Object, e As EventArgs)
        Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        GotoFISite()
        Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub tsmIndex_Click(sender As Object, e As EventArgs)
        Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        ShowHelp("SoftwareKey", "Home")
        Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub tsmRegInfo_Click(sender As Object, e As EventArgs)
        Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        fmRegInfo.Show()
        Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub tsmAbout_Click(sender As Object, e As EventArgs)
        Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        ShowHome()
        Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub tsbPurchase_Click(sender As Object, e As EventArgs)
        Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        PurchaseNow()
        Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub tsmContext_Click_1(sender As Object, e As EventArgs)
        Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        ShowHelp("SoftwareKey", "Window")
        Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub btnPurchase_Click(sender As Object, e As EventArgs) Handles btnPurchase.Click
        Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        PurchaseNow()
        Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub fmSoftwareKey_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Logger.log.Debug("Enter:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        ShowHelp("SoftwareKey", "Window")
        ' Cancelling the event keeps the form out of Windows Forms context-help mode after the
        ' help topic has been shown.
        e.Cancel = True
        Logger.log.Debug("Exit:" & System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub
End Class
