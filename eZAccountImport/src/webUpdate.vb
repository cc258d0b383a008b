Imports VelvoTix.CommonClasses

''' <summary>
''' Shows the software update page of the product.
''' </summary>
Public Class webUpdate
    Inherits System.Windows.Forms.Form

    Friend WithEvents wbUpdate As WebBrowser

    Public Sub New()
        wbUpdate = New WebBrowser With {.Dock = DockStyle.Fill, .MinimumSize = New Size(20, 20)}
        Controls.Add(wbUpdate)
        ClientSize = New Size(900, 560)
        Text = "Check for Updates"
    End Sub

    ''' <summary>
    ''' The update page for this product, institution and business.
    ''' </summary>
    Public Shared Function UpdateURL() As String
        ' Spaces are removed for use in both the path and the query, for example "My Product"
        ' becomes "MyProduct".
        Dim strippedproductname As String = My.Application.Info.ProductName.Replace(" ", "")
        ' The "0000" format pads the IDs to four digits, for example 12 becomes "0012"; Version
        ' gives the full version number of the running program.
        Return AppConfig.GFIConfig.FI_CS_URL & strippedproductname & "/Updates.aspx?product=" & strippedproductname &
            "&FSPID=" & AppConfig.GFIConfig.FSPID.ToString("0000") & "&BusinessID=" & StartUp.GRegConfig.BusinessID.ToString("0000") &
            "&Version=" & My.Application.Info.Version.ToString
    End Function

    Public Sub SetURL()
        Logger.log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod.Name)
        ' The constructor does not navigate, so the page loads only when SetURL is called.
        wbUpdate.Navigate(UpdateURL())
        Logger.log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub

End Class
