Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmRegInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmRegInfo))
        Me.spMain = New System.Windows.Forms.SplitContainer
        Me.upMain = New Infragistics.Win.Misc.UltraPanel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.ZIPTB = New System.Windows.Forms.TextBox
        Me.StateCB = New System.Windows.Forms.ComboBox
        Me.ZipLb = New System.Windows.Forms.Label
        Me.Address1TB = New System.Windows.Forms.TextBox
        Me.Address2TB = New System.Windows.Forms.TextBox
        Me.StateLB = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.CityTB = New System.Windows.Forms.TextBox
        Me.CityLbl = New System.Windows.Forms.Label
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.SoftwareYearCB = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.MachineIDTB = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.SoftwareVersionTB = New System.Windows.Forms.TextBox
        Me.SoftwareVersionCB = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SoftwareNameTB = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.SoftwareKeyTB = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.TitleCB = New System.Windows.Forms.ComboBox
        Me.CompanyTypeCB = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LastNameTB = New System.Windows.Forms.TextBox
        Me.PhoneExtTB = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.PhoneNbrTB = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.FirstNameTB = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.BusinessNameTB = New System.Windows.Forms.TextBox
        Me.tbemail = New System.Windows.Forms.TextBox
        Me.lblBusinesAddr = New System.Windows.Forms.Label
        Me.lblBusinessInfo = New System.Windows.Forms.Label
        Me.lblSoftwareInfo = New System.Windows.Forms.Label
        Me.ubClose = New Infragistics.Win.Misc.UltraButton
        Me.spMain.Panel1.SuspendLayout()
        Me.spMain.Panel2.SuspendLayout()
        Me.spMain.SuspendLayout()
        CType(Me.upMain.ClientArea, System.Windows.Forms.Control).SuspendLayout()
        CType(Me.upMain, System.Windows.Forms.Control).SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'spMain
        '
        Me.spMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.spMain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spMain.Location = New System.Drawing.Point(0, 0)
        Me.spMain.Name = "spMain"
        Me.spMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spMain.Panel1
        '
        Me.spMain.Panel1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.spMain.Panel1.Controls.Add(Me.upMain)
        Me.spMain.Panel1.Padding = New System.Windows.Forms.Padding(10)
        '
        'spMain.Panel2
        '
        Me.spMain.Panel2.Controls.Add(Me.ubClose)
        Me.spMain.Panel2MinSize = 44
        Me.spMain.Size = New System.Drawing.Size(658, 595)
        Me.spMain.SplitterDistance = 550
        Me.spMain.SplitterWidth = 1
        Me.spMain.TabIndex = 1
        '
        'upMain
        '
        Me.upMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlLight
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.upMain.Appearance = Appearance1
        Me.upMain.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded4
        '
        'upMain.ClientArea
        '
        Me.upMain.ClientArea.Controls.Add(Me.TableLayoutPanel1)
        Me.upMain.Location = New System.Drawing.Point(10, 10)
        Me.upMain.Name = "upMain"
        Me.upMain.Size = New System.Drawing.Size(638, 545)
        Me.upMain.TabIndex = 26
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblBusinesAddr, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblBusinessInfo, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSoftwareInfo, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.26266!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.36367!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 31.37367!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(634, 541)
        Me.TableLayoutPanel1.TabIndex = 54
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel4.ColumnCount = 5
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.ZIPTB, 4, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.StateCB, 1, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.ZipLb, 3, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.Address1TB, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Address2TB, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.StateLB, 0, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.Label11, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.CityTB, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.CityLbl, 0, 2)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 395)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 4
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(628, 143)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'ZIPTB
        '
        Me.ZIPTB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZIPTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZIPTB.Location = New System.Drawing.Point(447, 115)
        Me.ZIPTB.MaxLength = 5
        Me.ZIPTB.Name = "ZIPTB"
        Me.ZIPTB.ReadOnly = True
        Me.ZIPTB.Size = New System.Drawing.Size(178, 21)
        Me.ZIPTB.TabIndex = 13
        '
        'StateCB
        '
        Me.StateCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StateCB.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.StateCB.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.StateCB.Enabled = False
        Me.StateCB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCB.Items.AddRange(New Object() {"AL", "AK", "AZ", "AR", "CA", "CO", "CT", "DE", "DC", "FL", "GA", "GU", _
                "HI", "ID", "IL", "IN", "IA", "KS", "KY", "LA", "ME", "MD", _
                "MA", "MI", "MN", "MS", "MO", "MT", "NE", "NV", "NH", "NJ", _
                "NM", "NY", "NC", "ND", "NI", "OH", "OK", "OR", "PA", "PR", _
                "RI", "SC", "SD", "TN", "TX", "UT", "VI", "VA", "VT", "WA", _
                "WV", "WI", "WY"})
        Me.StateCB.Location = New System.Drawing.Point(128, 115)
        Me.StateCB.MaxLength = 2
        Me.StateCB.Name = "StateCB"
        Me.StateCB.Size = New System.Drawing.Size(178, 21)
        Me.StateCB.TabIndex = 12
        '
        'ZipLb
        '
        Me.ZipLb.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ZipLb.AutoSize = True
        Me.ZipLb.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZipLb.ForeColor = System.Drawing.Color.DimGray
        Me.ZipLb.Location = New System.Drawing.Point(322, 119)
        Me.ZipLb.Name = "ZipLb"
        Me.ZipLb.Size = New System.Drawing.Size(27, 13)
        Me.ZipLb.TabIndex = 27
        Me.ZipLb.Text = "ZIP:"
        Me.ZipLb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Address1TB
        '
        Me.Address1TB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel4.SetColumnSpan(Me.Address1TB, 4)
        Me.Address1TB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Address1TB.Location = New System.Drawing.Point(128, 7)
        Me.Address1TB.MaxLength = 38
        Me.Address1TB.Name = "Address1TB"
        Me.Address1TB.ReadOnly = True
        Me.Address1TB.Size = New System.Drawing.Size(497, 21)
        Me.Address1TB.TabIndex = 9
        '
        'Address2TB
        '
        Me.Address2TB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel4.SetColumnSpan(Me.Address2TB, 4)
        Me.Address2TB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Address2TB.Location = New System.Drawing.Point(128, 43)
        Me.Address2TB.MaxLength = 38
        Me.Address2TB.Name = "Address2TB"
        Me.Address2TB.ReadOnly = True
        Me.Address2TB.Size = New System.Drawing.Size(497, 21)
        Me.Address2TB.TabIndex = 10
        '
        'StateLB
        '
        Me.StateLB.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.StateLB.AutoSize = True
        Me.StateLB.ForeColor = System.Drawing.Color.DimGray
        Me.StateLB.Location = New System.Drawing.Point(3, 119)
        Me.StateLB.Name = "StateLB"
        Me.StateLB.Size = New System.Drawing.Size(37, 13)
        Me.StateLB.TabIndex = 31
        Me.StateLB.Text = "State:"
        Me.StateLB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.DimGray
        Me.Label11.Location = New System.Drawing.Point(3, 11)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(83, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Street Address:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CityTB
        '
        Me.CityTB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CityTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CityTB.Location = New System.Drawing.Point(128, 79)
        Me.CityTB.MaxLength = 32
        Me.CityTB.Name = "CityTB"
        Me.CityTB.ReadOnly = True
        Me.CityTB.Size = New System.Drawing.Size(178, 21)
        Me.CityTB.TabIndex = 11
        '
        'CityLbl
        '
        Me.CityLbl.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CityLbl.AutoSize = True
        Me.CityLbl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CityLbl.ForeColor = System.Drawing.Color.DimGray
        Me.CityLbl.Location = New System.Drawing.Point(3, 83)
        Me.CityLbl.Name = "CityLbl"
        Me.CityLbl.Size = New System.Drawing.Size(30, 13)
        Me.CityLbl.TabIndex = 26
        Me.CityLbl.Text = "City:"
        Me.CityLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 5
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.SoftwareYearCB, 4, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label9, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.MachineIDTB, 4, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label20, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.SoftwareVersionTB, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.SoftwareVersionCB, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label17, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label23, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.SoftwareNameTB, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label16, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.SoftwareKeyTB, 1, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 26)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(628, 127)
        Me.TableLayoutPanel2.TabIndex = 53
        '
        'SoftwareYearCB
        '
        Me.SoftwareYearCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SoftwareYearCB.Enabled = False
        Me.SoftwareYearCB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SoftwareYearCB.FormattingEnabled = True
        Me.SoftwareYearCB.Items.AddRange(New Object() {"2003", "2004", "2005", "2006", "2007"})
        Me.SoftwareYearCB.Location = New System.Drawing.Point(422, 79)
        Me.SoftwareYearCB.Name = "SoftwareYearCB"
        Me.SoftwareYearCB.Size = New System.Drawing.Size(203, 21)
        Me.SoftwareYearCB.TabIndex = 28
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.DimGray
        Me.Label9.Location = New System.Drawing.Point(322, 78)
        Me.Label9.MinimumSize = New System.Drawing.Size(69, 23)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(71, 23)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Version Year:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MachineIDTB
        '
        Me.MachineIDTB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MachineIDTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MachineIDTB.Location = New System.Drawing.Point(422, 43)
        Me.MachineIDTB.MaxLength = 32
        Me.MachineIDTB.Name = "MachineIDTB"
        Me.MachineIDTB.ReadOnly = True
        Me.MachineIDTB.Size = New System.Drawing.Size(203, 21)
        Me.MachineIDTB.TabIndex = 11
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.DimGray
        Me.Label20.Location = New System.Drawing.Point(322, 6)
        Me.Label20.MinimumSize = New System.Drawing.Size(69, 23)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(69, 23)
        Me.Label20.TabIndex = 34
        Me.Label20.Text = "Version:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SoftwareVersionTB
        '
        Me.SoftwareVersionTB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SoftwareVersionTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SoftwareVersionTB.Location = New System.Drawing.Point(422, 7)
        Me.SoftwareVersionTB.MaxLength = 32
        Me.SoftwareVersionTB.Name = "SoftwareVersionTB"
        Me.SoftwareVersionTB.ReadOnly = True
        Me.SoftwareVersionTB.Size = New System.Drawing.Size(203, 21)
        Me.SoftwareVersionTB.TabIndex = 32
        '
        'SoftwareVersionCB
        '
        Me.SoftwareVersionCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SoftwareVersionCB.Enabled = False
        Me.SoftwareVersionCB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SoftwareVersionCB.FormattingEnabled = True
        Me.SoftwareVersionCB.Items.AddRange(New Object() {"2003", "2004", "2005", "2006", "2007"})
        Me.SoftwareVersionCB.Location = New System.Drawing.Point(103, 79)
        Me.SoftwareVersionCB.Name = "SoftwareVersionCB"
        Me.SoftwareVersionCB.Size = New System.Drawing.Size(203, 21)
        Me.SoftwareVersionCB.TabIndex = 36
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.DimGray
        Me.Label17.Location = New System.Drawing.Point(322, 42)
        Me.Label17.MinimumSize = New System.Drawing.Size(69, 23)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(69, 23)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "Machine ID:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.DimGray
        Me.Label23.Location = New System.Drawing.Point(3, 11)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(85, 13)
        Me.Label23.TabIndex = 33
        Me.Label23.Text = "Software Name:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(3, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Software Key:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SoftwareNameTB
        '
        Me.SoftwareNameTB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SoftwareNameTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SoftwareNameTB.Location = New System.Drawing.Point(103, 7)
        Me.SoftwareNameTB.MaxLength = 38
        Me.SoftwareNameTB.Name = "SoftwareNameTB"
        Me.SoftwareNameTB.ReadOnly = True
        Me.SoftwareNameTB.Size = New System.Drawing.Size(203, 21)
        Me.SoftwareNameTB.TabIndex = 31
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.DimGray
        Me.Label16.Location = New System.Drawing.Point(3, 74)
        Me.Label16.MinimumSize = New System.Drawing.Size(101, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(101, 32)
        Me.Label16.TabIndex = 29
        Me.Label16.Text = "Accounting Software:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SoftwareKeyTB
        '
        Me.SoftwareKeyTB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SoftwareKeyTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SoftwareKeyTB.Location = New System.Drawing.Point(103, 43)
        Me.SoftwareKeyTB.MaxLength = 38
        Me.SoftwareKeyTB.Name = "SoftwareKeyTB"
        Me.SoftwareKeyTB.ReadOnly = True
        Me.SoftwareKeyTB.Size = New System.Drawing.Size(203, 21)
        Me.SoftwareKeyTB.TabIndex = 9
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel3.ColumnCount = 5
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TitleCB, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.CompanyTypeCB, 4, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label13, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.LastNameTB, 4, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.PhoneExtTB, 4, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label6, 3, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label10, 3, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.PhoneNbrTB, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label14, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.FirstNameTB, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label5, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.BusinessNameTB, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.tbemail, 1, 4)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 182)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 6
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(628, 184)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'TitleCB
        '
        Me.TitleCB.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.TitleCB.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TitleCB.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TitleCB.Enabled = False
        Me.TitleCB.FormattingEnabled = True
        Me.TitleCB.Items.AddRange(New Object() {"Accountant", "Bookkeeper", "CEO", "CFO", "COO", "Owner", "President", "Other"})
        Me.TitleCB.Location = New System.Drawing.Point(169, 115)
        Me.TitleCB.Name = "TitleCB"
        Me.TitleCB.Size = New System.Drawing.Size(137, 21)
        Me.TitleCB.TabIndex = 6
        '
        'CompanyTypeCB
        '
        Me.CompanyTypeCB.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CompanyTypeCB.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CompanyTypeCB.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CompanyTypeCB.Enabled = False
        Me.CompanyTypeCB.FormattingEnabled = True
        Me.CompanyTypeCB.Items.AddRange(New Object() {"Agriculture", "Automotive", "Advertising/Marketing", "Business Services", "Computer/High Tech", "Communications/Telcomm", "Construction/Development", "Consulting", "Education", "Entertainment/Recreation", "Fashion", "Finance/Banking/Real Estate", "Internet/Ecommerce", "ISP/Service Provider", "Insurance", "Legal", "Manufacturing", "Medical/Health Care", "Natural Resources", "Non-Profit", "Publishing/Media", "Public Service/Government", "Real Estate", "Restaurant/Food", "Retail", "Transportation", "Travel/Hospitality", "Utilities", "Other"})
        Me.CompanyTypeCB.Location = New System.Drawing.Point(447, 7)
        Me.CompanyTypeCB.Name = "CompanyTypeCB"
        Me.CompanyTypeCB.Size = New System.Drawing.Size(178, 21)
        Me.CompanyTypeCB.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.DimGray
        Me.Label13.Location = New System.Drawing.Point(3, 119)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(119, 13)
        Me.Label13.TabIndex = 35
        Me.Label13.Text = "Job Function:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(3, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Company Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LastNameTB
        '
        Me.LastNameTB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LastNameTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LastNameTB.Location = New System.Drawing.Point(447, 43)
        Me.LastNameTB.MaxLength = 32
        Me.LastNameTB.Name = "LastNameTB"
        Me.LastNameTB.ReadOnly = True
        Me.LastNameTB.Size = New System.Drawing.Size(178, 21)
        Me.LastNameTB.TabIndex = 3
        '
        'PhoneExtTB
        '
        Me.PhoneExtTB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PhoneExtTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhoneExtTB.Location = New System.Drawing.Point(447, 79)
        Me.PhoneExtTB.MaxLength = 14
        Me.PhoneExtTB.Name = "PhoneExtTB"
        Me.PhoneExtTB.ReadOnly = True
        Me.PhoneExtTB.Size = New System.Drawing.Size(178, 21)
        Me.PhoneExtTB.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(3, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 26)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Contact " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "First Name:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DimGray
        Me.Label6.Location = New System.Drawing.Point(322, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Extension:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.DimGray
        Me.Label10.Location = New System.Drawing.Point(322, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 13)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Last Name:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PhoneNbrTB
        '
        Me.PhoneNbrTB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PhoneNbrTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhoneNbrTB.Location = New System.Drawing.Point(128, 79)
        Me.PhoneNbrTB.MaxLength = 14
        Me.PhoneNbrTB.Name = "PhoneNbrTB"
        Me.PhoneNbrTB.ReadOnly = True
        Me.PhoneNbrTB.Size = New System.Drawing.Size(178, 21)
        Me.PhoneNbrTB.TabIndex = 4
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.DimGray
        Me.Label14.Location = New System.Drawing.Point(322, 11)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 13)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "Type of Company:"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(3, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Phone Number:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FirstNameTB
        '
        Me.FirstNameTB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FirstNameTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FirstNameTB.Location = New System.Drawing.Point(128, 43)
        Me.FirstNameTB.MaxLength = 32
        Me.FirstNameTB.Name = "FirstNameTB"
        Me.FirstNameTB.ReadOnly = True
        Me.FirstNameTB.Size = New System.Drawing.Size(178, 21)
        Me.FirstNameTB.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.DimGray
        Me.Label5.Location = New System.Drawing.Point(3, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Email:"
        '
        'BusinessNameTB
        '
        Me.BusinessNameTB.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BusinessNameTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BusinessNameTB.Location = New System.Drawing.Point(128, 7)
        Me.BusinessNameTB.MaxLength = 64
        Me.BusinessNameTB.Name = "BusinessNameTB"
        Me.BusinessNameTB.ReadOnly = True
        Me.BusinessNameTB.Size = New System.Drawing.Size(178, 21)
        Me.BusinessNameTB.TabIndex = 0
        '
        'tbemail
        '
        Me.tbemail.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.SetColumnSpan(Me.tbemail, 4)
        Me.tbemail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbemail.Location = New System.Drawing.Point(128, 151)
        Me.tbemail.MaxLength = 14
        Me.tbemail.Name = "tbemail"
        Me.tbemail.ReadOnly = True
        Me.tbemail.Size = New System.Drawing.Size(497, 21)
        Me.tbemail.TabIndex = 39
        '
        'lblBusinesAddr
        '
        Me.lblBusinesAddr.AutoSize = True
        Me.lblBusinesAddr.BackColor = System.Drawing.Color.Transparent
        Me.lblBusinesAddr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBusinesAddr.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBusinesAddr.Location = New System.Drawing.Point(3, 369)
        Me.lblBusinesAddr.Name = "lblBusinesAddr"
        Me.lblBusinesAddr.Size = New System.Drawing.Size(628, 23)
        Me.lblBusinesAddr.TabIndex = 23
        Me.lblBusinesAddr.Text = "Business Address"
        Me.lblBusinesAddr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBusinessInfo
        '
        Me.lblBusinessInfo.AutoSize = True
        Me.lblBusinessInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblBusinessInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBusinessInfo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBusinessInfo.Location = New System.Drawing.Point(3, 156)
        Me.lblBusinessInfo.Name = "lblBusinessInfo"
        Me.lblBusinessInfo.Size = New System.Drawing.Size(628, 23)
        Me.lblBusinessInfo.TabIndex = 23
        Me.lblBusinessInfo.Text = "Business Information"
        Me.lblBusinessInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSoftwareInfo
        '
        Me.lblSoftwareInfo.AutoSize = True
        Me.lblSoftwareInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSoftwareInfo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblSoftwareInfo.Location = New System.Drawing.Point(3, 0)
        Me.lblSoftwareInfo.Name = "lblSoftwareInfo"
        Me.lblSoftwareInfo.Size = New System.Drawing.Size(628, 23)
        Me.lblSoftwareInfo.TabIndex = 54
        Me.lblSoftwareInfo.Text = "Registration Information"
        '
        'ubClose
        '
        Me.ubClose.Location = New System.Drawing.Point(296, 12)
        Me.ubClose.Name = "ubClose"
        Me.ubClose.Size = New System.Drawing.Size(75, 23)
        Me.ubClose.TabIndex = 1
        Me.ubClose.Text = "Close"
        '
        'fmRegInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(658, 595)
        Me.Controls.Add(Me.spMain)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmRegInfo"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Registration Information"
        Me.spMain.Panel1.ResumeLayout(False)
        Me.spMain.Panel2.ResumeLayout(False)
        Me.spMain.ResumeLayout(False)
        CType(Me.upMain.ClientArea, System.Windows.Forms.Control).ResumeLayout(False)
        CType(Me.upMain, System.Windows.Forms.Control).ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spMain As System.Windows.Forms.SplitContainer
    Friend WithEvents upMain As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents ubClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SoftwareVersionTB As System.Windows.Forms.TextBox
    Friend WithEvents SoftwareNameTB As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents SoftwareYearCB As System.Windows.Forms.ComboBox
    Friend WithEvents MachineIDTB As System.Windows.Forms.TextBox
    Friend WithEvents SoftwareKeyTB As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CompanyTypeCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TitleCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LastNameTB As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PhoneExtTB As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PhoneNbrTB As System.Windows.Forms.TextBox
    Friend WithEvents FirstNameTB As System.Windows.Forms.TextBox
    Friend WithEvents BusinessNameTB As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblBusinessInfo As System.Windows.Forms.Label
    Friend WithEvents StateCB As System.Windows.Forms.ComboBox
    Friend WithEvents ZIPTB As System.Windows.Forms.TextBox
    Friend WithEvents StateLB As System.Windows.Forms.Label
    Friend WithEvents CityTB As System.Windows.Forms.TextBox
    Friend WithEvents Address2TB As System.Windows.Forms.TextBox
    Friend WithEvents Address1TB As System.Windows.Forms.TextBox
    Friend WithEvents ZipLb As System.Windows.Forms.Label
    Friend WithEvents CityLbl As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblBusinesAddr As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SoftwareVersionCB As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbemail As System.Windows.Forms.TextBox
    Friend WithEvents lblSoftwareInfo As System.Windows.Forms.Label
End Class
