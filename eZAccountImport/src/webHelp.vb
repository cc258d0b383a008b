Imports VelvoTix.CommonClasses

''' <summary>
''' Shows a help page at whatever address the caller passes in.
''' </summary>
Public Class webHelp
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


        Me.Text = "Help - " + AppConfig.GAcctImpConfig.ServiceName + " v" + My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString


        Logger.log.Debug("Exit:" + Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub
    Public Sub SetURL(ByVal urlString As String)
        Logger.log.Debug("Enter:" + Reflection.MethodBase.GetCurrentMethod.Name)
        browserHelp.Navigate(urlString)

        Logger.log.Debug("Exit:" + Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub

End Class
