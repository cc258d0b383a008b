<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fmAccountSel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim appearance164 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance162 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmAccountSel))
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("TopToolbar")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MenuHelp")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MenuTools")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ToolConvert")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ToolOptions")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("HelpAbout")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ToolAbout")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("HelpContents")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ToolConvertOnline")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("StartupMsgs")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("TB_wizopt1_02")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("TB_wizopt1_01")
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SoftwareKey")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ToolFileMaps")
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ToolDateFormat")
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ToolsOptAudLog")
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ToggleLog")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ToolsSwitch")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ToolOptQBLogg")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ViewGettingStarted")
        Me.tlbrMain = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.UltraStatusBar1 = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.UltraStatusPanel1 = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Me.lblCurrentFile = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton1 = New Infragistics.Win.Misc.UltraButton()
        Me.btnAccountSetup = New Infragistics.Win.Misc.UltraButton()
        Me.btnPayeeSetup = New Infragistics.Win.Misc.UltraButton()
        Me.btnCustomerSetup = New Infragistics.Win.Misc.UltraButton()
        Me.btnVendorSetup = New Infragistics.Win.Misc.UltraButton()
        Me.btnDataImport = New Infragistics.Win.Misc.UltraButton()
        Me.ucbCCAccts = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.btnRefreshAcct = New Infragistics.Win.Misc.UltraButton()
        Me.btnRefreshCust = New Infragistics.Win.Misc.UltraButton()
        Me.btnRefreshVend = New Infragistics.Win.Misc.UltraButton()
        Me.btnRefreshID = New Infragistics.Win.Misc.UltraButton()
        Me.btnRefreshCls = New Infragistics.Win.Misc.UltraButton()
        Me.btnClassSetup = New Infragistics.Win.Misc.UltraButton()
        Me.btnPayeeList = New Infragistics.Win.Misc.UltraButton()
        Me.btnProductList = New Infragistics.Win.Misc.UltraButton()
        Me.btnRefreshProdList = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton2 = New Infragistics.Win.Misc.UltraButton()
        Me.btnExit = New Infragistics.Win.Misc.UltraButton()
        CType(Me.tlbrMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraStatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucbCCAccts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlbrMain
        '
        Me.tlbrMain.DesignerFlags = 1
        Me.tlbrMain.ImageSizeLarge = New System.Drawing.Size(32, 32)
        Me.tlbrMain.ShowFullMenusDelay = 500
        UltraToolbar1.Settings.AllowTextExpansion = Infragistics.Win.UltraWinToolbars.AllowTextExpansion.Never
        UltraToolbar1.Visible = False
        Me.tlbrMain.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        PopupMenuTool1.SharedPropsInternal.Caption = "&Help"
        PopupMenuTool1.SharedPropsInternal.Visible = False
        PopupMenuTool2.SharedPropsInternal.Caption = "Tools"
        PopupMenuTool2.SharedPropsInternal.Visible = False
        PopupMenuTool3.SharedPropsInternal.Caption = "Convert"
        PopupMenuTool4.SharedPropsInternal.Caption = "Options"
        PopupMenuTool4.SharedPropsInternal.Visible = False
        ButtonTool14.SharedPropsInternal.Caption = "&About"
        ButtonTool15.SharedPropsInternal.Caption = "&About"
        ButtonTool16.InstanceProps.IsFirstInGroup = True
        ButtonTool16.SharedPropsInternal.Caption = "Contents"
        ButtonTool16.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnly
        ButtonTool16.SharedPropsInternal.Visible = False
        ButtonTool17.SharedPropsInternal.Caption = "Convert &Online"
        ButtonTool18.SharedPropsInternal.Caption = "Startup Tasks"
        ButtonTool19.SharedPropsInternal.Caption = "TB_wizopt1_02"
        ButtonTool20.SharedPropsInternal.Caption = "TB_wizopt1_01"
        ButtonTool21.InstanceProps.IsFirstInGroup = True
        ButtonTool21.SharedPropsInternal.Caption = "&Software Key"
        ButtonTool21.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnly
        ButtonTool21.SharedPropsInternal.Visible = False
        ButtonTool22.SharedPropsInternal.Caption = "File Mappings"
        ButtonTool23.SharedPropsInternal.Caption = "Date Formats"
        ButtonTool24.SharedPropsInternal.Caption = "Audit Log Options"
        ButtonTool25.SharedPropsInternal.Caption = "View Audit Log"
        ButtonTool25.SharedPropsInternal.Enabled = False
        ButtonTool26.SharedPropsInternal.Caption = "Switch Company"
        StateButtonTool1.SharedPropsInternal.Caption = "QuickBooks Log Limiting"
        ButtonTool27.SharedPropsInternal.Caption = "View Getting Started"
        Me.tlbrMain.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, PopupMenuTool2, PopupMenuTool3, PopupMenuTool4, ButtonTool14, ButtonTool15, ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19, ButtonTool20, ButtonTool21, ButtonTool22, ButtonTool23, ButtonTool24, ButtonTool25, ButtonTool26, StateButtonTool1, ButtonTool27})
        '
        'UltraStatusBar1
        '
        Me.UltraStatusBar1.Location = New System.Drawing.Point(0, 324)
        Me.UltraStatusBar1.Name = "UltraStatusBar1"
        Me.UltraStatusBar1.Override.Appearance = appearance164
        Me.UltraStatusBar1.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {Me.UltraStatusPanel1})
        Me.UltraStatusBar1.Size = New System.Drawing.Size(966, 28)
        Me.UltraStatusBar1.TabIndex = 6
        Me.UltraStatusBar1.Text = "UltraStatusBar1"
        '
        'UltraStatusPanel1
        '
        Appearance47.TextHAlignAsString = "Right"
        Me.UltraStatusPanel1.Appearance = Appearance47
        Me.UltraStatusPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        '
        'lblCurrentFile
        '
        appearance162.TextHAlignAsString = "Center"
        appearance162.TextVAlignAsString = "Middle"
        Me.lblCurrentFile.Appearance = appearance162
        Me.lblCurrentFile.Location = New System.Drawing.Point(0, 12)
        Me.lblCurrentFile.Name = "lblCurrentFile"
        Me.lblCurrentFile.Size = New System.Drawing.Size(967, 23)
        Me.lblCurrentFile.TabIndex = 7
        Me.lblCurrentFile.Text = "Account Information Setup"
        '
        'UltraButton1
        '
        Appearance46.Image = CType(resources.GetObject("Appearance46.Image"), Object)
        Me.UltraButton1.Appearance = Appearance46
        Me.UltraButton1.Location = New System.Drawing.Point(-220, 50)
        Me.UltraButton1.Name = "UltraButton1"
        Me.UltraButton1.Size = New System.Drawing.Size(154, 36)
        Me.UltraButton1.TabIndex = 50
        Me.UltraButton1.Text = "Account List"
        Me.UltraButton1.Visible = False
        '
        'btnAccountSetup
        '
        Appearance14.FontData.Name = "Arial"
        Me.btnAccountSetup.Appearance = Appearance14
        Me.btnAccountSetup.Location = New System.Drawing.Point(802, 50)
        Me.btnAccountSetup.Name = "btnAccountSetup"
        Me.btnAccountSetup.Size = New System.Drawing.Size(154, 36)
        Me.btnAccountSetup.TabIndex = 51
        Me.btnAccountSetup.Text = "Account Setup"
        '
        'btnPayeeSetup
        '
        Appearance34.FontData.Name = "Arial"
        Appearance34.ForeColor = System.Drawing.Color.Black
        Me.btnPayeeSetup.Appearance = Appearance34
        Me.btnPayeeSetup.Location = New System.Drawing.Point(495, 50)
        Me.btnPayeeSetup.Name = "btnPayeeSetup"
        Me.btnPayeeSetup.Size = New System.Drawing.Size(154, 36)
        Me.btnPayeeSetup.TabIndex = 52
        Me.btnPayeeSetup.Text = "Import Payees"
        '
        'btnCustomerSetup
        '
        Appearance33.FontData.Name = "Arial"
        Appearance33.ForeColor = System.Drawing.Color.Black
        Me.btnCustomerSetup.Appearance = Appearance33
        Me.btnCustomerSetup.Location = New System.Drawing.Point(-220, 92)
        Me.btnCustomerSetup.Name = "btnCustomerSetup"
        Me.btnCustomerSetup.Size = New System.Drawing.Size(154, 36)
        Me.btnCustomerSetup.TabIndex = 53
        Me.btnCustomerSetup.Text = "Import Customers"
        Me.btnCustomerSetup.Visible = False
        '
        'btnVendorSetup
        '
        Appearance36.FontData.Name = "Arial"
        Appearance36.ForeColor = System.Drawing.Color.Black
        Me.btnVendorSetup.Appearance = Appearance36
        Me.btnVendorSetup.Location = New System.Drawing.Point(-220, 134)
        Me.btnVendorSetup.Name = "btnVendorSetup"
        Me.btnVendorSetup.Size = New System.Drawing.Size(154, 36)
        Me.btnVendorSetup.TabIndex = 54
        Me.btnVendorSetup.Text = "Import Vendors"
        Me.btnVendorSetup.Visible = False
        '
        'btnDataImport
        '
        Appearance34.FontData.Name = "Arial"
        Appearance34.ForeColor = System.Drawing.Color.Black
        Me.btnDataImport.Appearance = Appearance34
        Me.btnDataImport.Location = New System.Drawing.Point(34, 209)
        Me.btnDataImport.Name = "btnDataImport"
        Me.btnDataImport.Size = New System.Drawing.Size(155, 37)
        Me.btnDataImport.TabIndex = 56
        Me.btnDataImport.Text = "Import Data"
        '
        'ucbCCAccts
        '
        Appearance1.FontData.BoldAsString = "True"
        Me.ucbCCAccts.Appearance = Appearance1
        Me.ucbCCAccts.AutoSizeEditor = True
        Me.ucbCCAccts.DisplayMember = "FullName"
        Me.ucbCCAccts.Location = New System.Drawing.Point(119, 84)
        Me.ucbCCAccts.Name = "ucbCCAccts"
        Me.ucbCCAccts.Size = New System.Drawing.Size(264, 23)
        Me.ucbCCAccts.TabIndex = 90
        Me.ucbCCAccts.ValueMember = "FullName"
        '
        'UltraLabel4
        '
        Appearance3.FontData.BoldAsString = "True"
        Appearance3.TextVAlignAsString = "Bottom"
        Me.UltraLabel4.Appearance = Appearance3
        Me.UltraLabel4.Location = New System.Drawing.Point(10, 84)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(103, 23)
        Me.UltraLabel4.TabIndex = 91
        Me.UltraLabel4.Text = "QB Account :"
        '
        'UltraLabel5
        '
        Appearance40.TextVAlignAsString = "Bottom"
        Me.UltraLabel5.Appearance = Appearance40
        Me.UltraLabel5.Location = New System.Drawing.Point(10, 51)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(103, 23)
        Me.UltraLabel5.TabIndex = 93
        Me.UltraLabel5.Text = "Account Setup :"
        '
        'btnRefreshAcct
        '
        Appearance39.FontData.Name = "Arial"
        Appearance39.ForeColor = System.Drawing.Color.Black
        Appearance39.Image = CType(resources.GetObject("Appearance39.Image"), Object)
        Me.btnRefreshAcct.Appearance = Appearance39
        Me.btnRefreshAcct.ImageSize = New System.Drawing.Size(16, 16)
        Me.btnRefreshAcct.Location = New System.Drawing.Point(379, 84)
        Me.btnRefreshAcct.Name = "btnRefreshAcct"
        Me.btnRefreshAcct.Size = New System.Drawing.Size(23, 23)
        Me.btnRefreshAcct.TabIndex = 94
        '
        'btnRefreshCust
        '
        Appearance37.FontData.Name = "Arial"
        Appearance37.ForeColor = System.Drawing.Color.Black
        Appearance37.Image = CType(resources.GetObject("Appearance37.Image"), Object)
        Me.btnRefreshCust.Appearance = Appearance37
        Me.btnRefreshCust.ImageSize = New System.Drawing.Size(16, 16)
        Me.btnRefreshCust.Location = New System.Drawing.Point(238, 118)
        Me.btnRefreshCust.Name = "btnRefreshCust"
        Me.btnRefreshCust.Size = New System.Drawing.Size(23, 23)
        Me.btnRefreshCust.TabIndex = 95
        Me.btnRefreshCust.Visible = False
        '
        'btnRefreshVend
        '
        Appearance38.FontData.Name = "Arial"
        Appearance38.ForeColor = System.Drawing.Color.Black
        Appearance38.Image = CType(resources.GetObject("Appearance38.Image"), Object)
        Me.btnRefreshVend.Appearance = Appearance38
        Me.btnRefreshVend.ImageSize = New System.Drawing.Size(16, 16)
        Me.btnRefreshVend.Location = New System.Drawing.Point(238, 152)
        Me.btnRefreshVend.Name = "btnRefreshVend"
        Me.btnRefreshVend.Size = New System.Drawing.Size(23, 23)
        Me.btnRefreshVend.TabIndex = 96
        Me.btnRefreshVend.Visible = False
        '
        'btnRefreshID
        '
        Appearance35.FontData.Name = "Arial"
        Appearance35.ForeColor = System.Drawing.Color.Black
        Appearance35.Image = CType(resources.GetObject("Appearance35.Image"), Object)
        Me.btnRefreshID.Appearance = Appearance35
        Me.btnRefreshID.ImageSize = New System.Drawing.Size(16, 16)
        Me.btnRefreshID.Location = New System.Drawing.Point(607, 84)
        Me.btnRefreshID.Name = "btnRefreshID"
        Me.btnRefreshID.Size = New System.Drawing.Size(23, 23)
        Me.btnRefreshID.TabIndex = 93
        '
        'btnRefreshCls
        '
        Appearance31.FontData.Name = "Arial"
        Appearance31.ForeColor = System.Drawing.Color.Black
        Appearance31.Image = CType(resources.GetObject("Appearance31.Image"), Object)
        Me.btnRefreshCls.Appearance = Appearance31
        Me.btnRefreshCls.ImageSize = New System.Drawing.Size(16, 16)
        Me.btnRefreshCls.Location = New System.Drawing.Point(875, 84)
        Me.btnRefreshCls.Name = "btnRefreshCls"
        Me.btnRefreshCls.Size = New System.Drawing.Size(23, 23)
        Me.btnRefreshCls.TabIndex = 98
        '
        'btnClassSetup
        '
        Appearance16.FontData.Name = "Arial"
        Me.btnClassSetup.Appearance = Appearance16
        Me.btnClassSetup.Location = New System.Drawing.Point(-220, 176)
        Me.btnClassSetup.Name = "btnClassSetup"
        Me.btnClassSetup.Size = New System.Drawing.Size(154, 36)
        Me.btnClassSetup.TabIndex = 97
        Me.btnClassSetup.Text = "Class Setup"
        Me.btnClassSetup.Visible = False
        '
        'btnPayeeList
        '
        Appearance48.FontData.Name = "Arial"
        Me.btnPayeeList.Appearance = Appearance48
        Me.btnPayeeList.Location = New System.Drawing.Point(648, 50)
        Me.btnPayeeList.Name = "btnPayeeList"
        Me.btnPayeeList.Size = New System.Drawing.Size(154, 36)
        Me.btnPayeeList.TabIndex = 99
        Me.btnPayeeList.Text = "Payee List"
        '
        'btnProductList
        '
        Appearance4.FontData.Name = "Arial"
        Me.btnProductList.Appearance = Appearance4
        Me.btnProductList.Location = New System.Drawing.Point(34, 50)
        Me.btnProductList.Name = "btnProductList"
        Me.btnProductList.Size = New System.Drawing.Size(155, 36)
        Me.btnProductList.TabIndex = 100
        Me.btnProductList.Text = "Product List"
        '
        'btnRefreshProdList
        '
        Appearance17.FontData.Name = "Arial"
        Appearance17.ForeColor = System.Drawing.Color.Black
        Appearance17.Image = CType(resources.GetObject("Appearance17.Image"), Object)
        Me.btnRefreshProdList.Appearance = Appearance17
        Me.btnRefreshProdList.ImageSize = New System.Drawing.Size(16, 16)
        Me.btnRefreshProdList.Location = New System.Drawing.Point(190, 50)
        Me.btnRefreshProdList.Name = "btnRefreshProdList"
        Me.btnRefreshProdList.Size = New System.Drawing.Size(23, 23)
        Me.btnRefreshProdList.TabIndex = 101
        '
        'UltraButton2
        '
        Appearance30.FontData.Name = "Arial"
        Appearance30.ForeColor = System.Drawing.Color.Black
        Me.UltraButton2.Appearance = Appearance30
        Me.UltraButton2.Location = New System.Drawing.Point(-220, 92)
        Me.UltraButton2.Name = "UltraButton2"
        Me.UltraButton2.Size = New System.Drawing.Size(154, 36)
        Me.UltraButton2.TabIndex = 102
        Me.UltraButton2.Text = "Billable Expenses"
        Me.UltraButton2.Visible = False
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(802, 282)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(153, 30)
        Me.btnExit.TabIndex = 103
        Me.btnExit.Text = "Exit"
        '
        'fmAccountSel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(966, 352)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.UltraButton2)
        Me.Controls.Add(Me.btnRefreshProdList)
        Me.Controls.Add(Me.btnProductList)
        Me.Controls.Add(Me.btnPayeeList)
        Me.Controls.Add(Me.btnRefreshCls)
        Me.Controls.Add(Me.btnClassSetup)
        Me.Controls.Add(Me.btnRefreshID)
        Me.Controls.Add(Me.btnRefreshVend)
        Me.Controls.Add(Me.btnRefreshCust)
        Me.Controls.Add(Me.btnRefreshAcct)
        Me.Controls.Add(Me.UltraLabel5)
        Me.Controls.Add(Me.UltraLabel4)
        Me.Controls.Add(Me.ucbCCAccts)
        Me.Controls.Add(Me.btnDataImport)
        Me.Controls.Add(Me.btnVendorSetup)
        Me.Controls.Add(Me.btnCustomerSetup)
        Me.Controls.Add(Me.btnPayeeSetup)
        Me.Controls.Add(Me.btnAccountSetup)
        Me.Controls.Add(Me.UltraButton1)
        Me.Controls.Add(Me.lblCurrentFile)
        Me.Controls.Add(Me.UltraStatusBar1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "fmAccountSel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Account"
        CType(Me.tlbrMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraStatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucbCCAccts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlbrMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents UltraStatusBar1 As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
    Friend WithEvents lblCurrentFile As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraButton1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnAccountSetup As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnPayeeSetup As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnCustomerSetup As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnVendorSetup As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnDataImport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ucbCCAccts As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnRefreshAcct As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnRefreshCust As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnRefreshVend As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnRefreshID As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnRefreshCls As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnClassSetup As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnPayeeList As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnProductList As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnRefreshProdList As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraButton2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnExit As Infragistics.Win.Misc.UltraButton
End Class
