' Shows the application's stored registration details in a form. The constructor builds the
' controls, then InitializeConfig colors the section headers from configuration and calls
' SetRegInfo. SetRegInfo copies values from StartUp's registration data, the software key and
' AppConfig into the text and combo boxes. Closing only hides the form, and the Help button opens
' a help topic.
Imports VelvoTix.CommonClasses

Public Class fmRegInfo
    ''' <summary>
    ''' Colors the three section header labels, then fills every field. FromArgb with one Integer
    ''' reads it as packed ARGB, so a configured value whose alpha byte is zero gives a fully
    ''' transparent color.
    ''' </summary>
    Public Sub InitializeConfig()

        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

        lblBusinesAddr.ForeColor = System.Drawing.Color.FromArgb(AppConfig.GFIConfig.SectionLblFontColor)
        lblBusinesAddr.BackColor = System.Drawing.Color.FromArgb(AppConfig.GFIConfig.SectionLblBGColor)

        lblBusinessInfo.ForeColor = System.Drawing.Color.FromArgb(AppConfig.GFIConfig.SectionLblFontColor)
        lblBusinessInfo.BackColor = System.Drawing.Color.FromArgb(AppConfig.GFIConfig.SectionLblBGColor)

        lblSoftwareInfo.ForeColor = System.Drawing.Color.FromArgb(AppConfig.GFIConfig.SectionLblFontColor)
        lblSoftwareInfo.BackColor = System.Drawing.Color.FromArgb(AppConfig.GFIConfig.SectionLblBGColor)

        SetRegInfo()
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

    End Sub
    Private Sub ubClose_Click(sender As Object, e As EventArgs) Handles ubClose.Click
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
        ' Hiding rather than closing keeps this instance and its field values so it can be shown
        ' again.
        Me.Hide()
        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Must come after InitializeComponent, because it writes to the controls created there.
        InitializeConfig()


    End Sub
    ''' <summary>
    ''' Two version fields are filled here: SoftwareVersionTB gets the running assembly's version,
    ''' and SoftwareVersionCB gets the version stored in the registration data, so the two can
    ''' differ.
    ''' </summary>
    Private Sub SetRegInfo()
        SoftwareKeyTB.Text = StartUp._SoftwareKey.GetSoftwareKey
        MachineIDTB.Text = StartUp.GRegConfig.MAC
        SoftwareNameTB.Text = AppConfig.GAcctImpConfig.ServiceName
        SoftwareVersionTB.Text = My.Application.Info.Version.ToString
        SoftwareVersionCB.Text = StartUp.GRegConfig.BusRegInfo.SoftwareVersion
        SoftwareYearCB.Text = StartUp.GRegConfig.BusRegInfo.SoftwareYear
        BusinessNameTB.Text = StartUp.GRegConfig.BusRegInfo.BusinessName
        CompanyTypeCB.Text = StartUp.GRegConfig.BusRegInfo.BusinessType
        FirstNameTB.Text = StartUp.GRegConfig.BusRegInfo.ContactFirstName
        LastNameTB.Text = StartUp.GRegConfig.BusRegInfo.ContactLastName
        TitleCB.Text = StartUp.GRegConfig.BusRegInfo.ContactTitle
        PhoneNbrTB.Text = StartUp.GRegConfig.BusRegInfo.PhoneNbr
        PhoneExtTB.Text = StartUp.GRegConfig.BusRegInfo.PhoneExt
        tbemail.Text = StartUp.GRegConfig.BusRegInfo.Email
        Address1TB.Text = StartUp.GRegConfig.Addr.Addr1
        Address2TB.Text = StartUp.GRegConfig.Addr.Addr2
        CityTB.Text = StartUp.GRegConfig.Addr.City
        StateCB.Text = StartUp.GRegConfig.Addr.State
        ZIPTB.Text = StartUp.GRegConfig.Addr.Zip
    End Sub

    Private Sub fmRegInfo_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Logger.log.Debug("Enter:" + System.Reflection.MethodBase.GetCurrentMethod().Name)

        ActImportUIProcess.ShowHelp("RegInfo", "Window")
        ' Cancelling stops the form's default context-help cursor mode after the help topic opens.
        e.Cancel = True

        Logger.log.Debug("Exit:" + System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub
End Class
