''' <summary>
''' Shows a processing window titled with the configured service name; callers can change the title
''' and message later through SetText.
''' </summary>
Public Class fmProcessing

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        Me.Text = AppConfig.GAcctImpConfig.ServiceName

        ' Both colors come from configuration as packed ARGB integers.
        FormLbl.BackColor = System.Drawing.Color.FromArgb(AppConfig.GFIConfig.FormLblBGColor)
        FormLbl.ForeColor = System.Drawing.Color.FromArgb(AppConfig.GFIConfig.FormLblFontColor)
    End Sub


    Public Sub SetText(ByVal iTitle As String, ByVal iText As String)
        Me.Text = iTitle
        ProcessingLbl.Text = iText
    End Sub

End Class
