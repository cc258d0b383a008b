Public NotInheritable Class fmSplashScreen
    Private Sub SplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim SplashConfig As New AppConfig
        ' This runs before the labels below read the shared AppConfig settings.
        SplashConfig.GetConfiguration()
        'Set up the dialog text at runtime according to the application's assembly information.  

        lblCopyRight.Text = "©" & DateTime.Now.Year.ToString() + " All Rights Reserverd"
        lblServiceName.Text = AppConfig.GAcctImpConfig.ServiceName


        lblVersion.Text = "Version " & My.Application.Info.Version.Major.ToString & "." & _
                           My.Application.Info.Version.Minor.ToString & "." & _
                           My.Application.Info.Version.Build.ToString & "." & _
                           My.Application.Info.Version.Revision.ToString


        lblServiceName.ForeColor = System.Drawing.Color.FromArgb(AppConfig.GFIConfig.SectionLblFontColor)


        If My.Application.Info.Title <> "" Then
        Else
        End If
    End Sub

End Class
