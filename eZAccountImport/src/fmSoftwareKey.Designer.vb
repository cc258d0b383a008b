<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmSoftwareKey
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Key1TB As System.Windows.Forms.TextBox
    Friend WithEvents Key2TB As System.Windows.Forms.TextBox
    Friend WithEvents Key3TB As System.Windows.Forms.TextBox
    Friend WithEvents Key4TB As System.Windows.Forms.TextBox
    Friend WithEvents DemoBtn As System.Windows.Forms.Button
    Friend WithEvents EnterKeyBtn As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ExitBtn As System.Windows.Forms.Button
    Friend WithEvents SoftwareKeyTT As System.Windows.Forms.ToolTip
    Friend WithEvents spMain As System.Windows.Forms.SplitContainer
    Friend WithEvents upKey As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents lblEnterKey As System.Windows.Forms.Label
    Friend WithEvents InstructionsLbl As System.Windows.Forms.Label
    Friend WithEvents tblpButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnPurchase As System.Windows.Forms.Button
    Friend WithEvents lblSoftwareInfo As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmSoftwareKey))
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Key4TB = New System.Windows.Forms.TextBox()
        Me.Key3TB = New System.Windows.Forms.TextBox()
        Me.Key2TB = New System.Windows.Forms.TextBox()
        Me.Key1TB = New System.Windows.Forms.TextBox()
        Me.DemoBtn = New System.Windows.Forms.Button()
        Me.EnterKeyBtn = New System.Windows.Forms.Button()
        Me.ExitBtn = New System.Windows.Forms.Button()
        Me.SoftwareKeyTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.spMain = New System.Windows.Forms.SplitContainer()
        Me.upKey = New Infragistics.Win.Misc.UltraPanel()
        Me.lblSoftwareInfo = New System.Windows.Forms.Label()
        Me.lblEnterKey = New System.Windows.Forms.Label()
        Me.InstructionsLbl = New System.Windows.Forms.Label()
        Me.tblpButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.btnPurchase = New System.Windows.Forms.Button()
        Me.spMain.Panel1.SuspendLayout()
        Me.spMain.Panel2.SuspendLayout()
        Me.spMain.SuspendLayout()
        Me.upKey.ClientArea.SuspendLayout()
        Me.upKey.SuspendLayout()
        Me.tblpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(357, 165)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(8, 16)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "-"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(299, 165)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(8, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "-"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(241, 165)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(8, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "-"
        '
        'Key4TB
        '
        Me.Key4TB.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Key4TB.BackColor = System.Drawing.SystemColors.Window
        Me.Key4TB.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Key4TB.Location = New System.Drawing.Point(369, 163)
        Me.Key4TB.MaxLength = 4
        Me.Key4TB.Name = "Key4TB"
        Me.Key4TB.Size = New System.Drawing.Size(46, 21)
        Me.Key4TB.TabIndex = 3
        Me.Key4TB.WordWrap = False
        '
        'Key3TB
        '
        Me.Key3TB.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Key3TB.BackColor = System.Drawing.SystemColors.Window
        Me.Key3TB.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Key3TB.Location = New System.Drawing.Point(311, 163)
        Me.Key3TB.MaxLength = 4
        Me.Key3TB.Name = "Key3TB"
        Me.Key3TB.Size = New System.Drawing.Size(46, 21)
        Me.Key3TB.TabIndex = 2
        Me.Key3TB.WordWrap = False
        '
        'Key2TB
        '
        Me.Key2TB.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Key2TB.BackColor = System.Drawing.SystemColors.Window
        Me.Key2TB.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Key2TB.Location = New System.Drawing.Point(253, 163)
        Me.Key2TB.MaxLength = 4
        Me.Key2TB.Name = "Key2TB"
        Me.Key2TB.Size = New System.Drawing.Size(46, 21)
        Me.Key2TB.TabIndex = 1
        Me.Key2TB.WordWrap = False
        '
        'Key1TB
        '
        Me.Key1TB.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Key1TB.BackColor = System.Drawing.SystemColors.Window
        Me.Key1TB.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Key1TB.Location = New System.Drawing.Point(195, 163)
        Me.Key1TB.MaxLength = 4
        Me.Key1TB.Name = "Key1TB"
        Me.Key1TB.Size = New System.Drawing.Size(46, 21)
        Me.Key1TB.TabIndex = 0
        Me.Key1TB.WordWrap = False
        '
        'DemoBtn
        '
        Me.DemoBtn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.DemoBtn.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.DemoBtn.Location = New System.Drawing.Point(279, 8)
        Me.DemoBtn.Name = "DemoBtn"
        Me.DemoBtn.Size = New System.Drawing.Size(96, 23)
        Me.DemoBtn.TabIndex = 18
        Me.DemoBtn.Text = "Demo"
        Me.DemoBtn.UseVisualStyleBackColor = True
        '
        'EnterKeyBtn
        '
        Me.EnterKeyBtn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.EnterKeyBtn.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.EnterKeyBtn.Location = New System.Drawing.Point(148, 8)
        Me.EnterKeyBtn.Name = "EnterKeyBtn"
        Me.EnterKeyBtn.Size = New System.Drawing.Size(96, 23)
        Me.EnterKeyBtn.TabIndex = 19
        Me.EnterKeyBtn.Text = "Enter Key"
        Me.EnterKeyBtn.UseVisualStyleBackColor = True
        '
        'ExitBtn
        '
        Me.ExitBtn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ExitBtn.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ExitBtn.Location = New System.Drawing.Point(411, 8)
        Me.ExitBtn.Name = "ExitBtn"
        Me.ExitBtn.Size = New System.Drawing.Size(96, 23)
        Me.ExitBtn.TabIndex = 22
        Me.ExitBtn.Text = "Exit"
        Me.ExitBtn.UseVisualStyleBackColor = True
        '
        'SoftwareKeyTT
        '
        Me.SoftwareKeyTT.IsBalloon = True
        '
        'spMain
        '
        Me.spMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.spMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.spMain.Location = New System.Drawing.Point(0, 0)
        Me.spMain.Name = "spMain"
        Me.spMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spMain.Panel1
        '
        Me.spMain.Panel1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.spMain.Panel1.Controls.Add(Me.upKey)
        Me.spMain.Panel1.Padding = New System.Windows.Forms.Padding(10)
        '
        'spMain.Panel2
        '
        Me.spMain.Panel2.Controls.Add(Me.tblpButtons)
        Me.spMain.Panel2MinSize = 40
        Me.spMain.Size = New System.Drawing.Size(525, 288)
        Me.spMain.SplitterDistance = 247
        Me.spMain.SplitterWidth = 1
        Me.spMain.TabIndex = 26
        '
        'upKey
        '
        Appearance2.BackColor = System.Drawing.Color.White
        Appearance2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.upKey.Appearance = Appearance2
        Me.upKey.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded4
        '
        'upKey.ClientArea
        '
        Me.upKey.ClientArea.Controls.Add(Me.lblSoftwareInfo)
        Me.upKey.ClientArea.Controls.Add(Me.Label6)
        Me.upKey.ClientArea.Controls.Add(Me.Label5)
        Me.upKey.ClientArea.Controls.Add(Me.Key4TB)
        Me.upKey.ClientArea.Controls.Add(Me.Label4)
        Me.upKey.ClientArea.Controls.Add(Me.Key1TB)
        Me.upKey.ClientArea.Controls.Add(Me.Key2TB)
        Me.upKey.ClientArea.Controls.Add(Me.Key3TB)
        Me.upKey.ClientArea.Controls.Add(Me.lblEnterKey)
        Me.upKey.ClientArea.Controls.Add(Me.InstructionsLbl)
        Me.upKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.upKey.Location = New System.Drawing.Point(10, 10)
        Me.upKey.Name = "upKey"
        Me.upKey.Size = New System.Drawing.Size(505, 227)
        Me.upKey.TabIndex = 27
        '
        'lblSoftwareInfo
        '
        Me.lblSoftwareInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblSoftwareInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSoftwareInfo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSoftwareInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblSoftwareInfo.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.lblSoftwareInfo.Name = "lblSoftwareInfo"
        Me.lblSoftwareInfo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblSoftwareInfo.Size = New System.Drawing.Size(501, 23)
        Me.lblSoftwareInfo.TabIndex = 24
        Me.lblSoftwareInfo.Text = "Activate Software"
        Me.lblSoftwareInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEnterKey
        '
        Me.lblEnterKey.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblEnterKey.BackColor = System.Drawing.Color.Transparent
        Me.lblEnterKey.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnterKey.Location = New System.Drawing.Point(70, 162)
        Me.lblEnterKey.Name = "lblEnterKey"
        Me.lblEnterKey.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblEnterKey.Size = New System.Drawing.Size(317, 23)
        Me.lblEnterKey.TabIndex = 3
        Me.lblEnterKey.Text = "Activation Key"
        Me.lblEnterKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'InstructionsLbl
        '
        Me.InstructionsLbl.BackColor = System.Drawing.Color.Transparent
        Me.InstructionsLbl.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.InstructionsLbl.Location = New System.Drawing.Point(-1, 30)
        Me.InstructionsLbl.Margin = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.InstructionsLbl.Name = "InstructionsLbl"
        Me.InstructionsLbl.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.InstructionsLbl.Size = New System.Drawing.Size(501, 115)
        Me.InstructionsLbl.TabIndex = 15
        '
        'tblpButtons
        '
        Me.tblpButtons.ColumnCount = 4
        Me.tblpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblpButtons.Controls.Add(Me.DemoBtn, 2, 0)
        Me.tblpButtons.Controls.Add(Me.ExitBtn, 3, 0)
        Me.tblpButtons.Controls.Add(Me.EnterKeyBtn, 1, 0)
        Me.tblpButtons.Controls.Add(Me.btnPurchase, 0, 0)
        Me.tblpButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblpButtons.Location = New System.Drawing.Point(0, 0)
        Me.tblpButtons.Name = "tblpButtons"
        Me.tblpButtons.RowCount = 1
        Me.tblpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblpButtons.Size = New System.Drawing.Size(525, 40)
        Me.tblpButtons.TabIndex = 0
        '
        'btnPurchase
        '
        Me.btnPurchase.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPurchase.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnPurchase.Location = New System.Drawing.Point(17, 8)
        Me.btnPurchase.Name = "btnPurchase"
        Me.btnPurchase.Size = New System.Drawing.Size(96, 23)
        Me.btnPurchase.TabIndex = 23
        Me.btnPurchase.Text = "Purchase Now!"
        Me.btnPurchase.UseVisualStyleBackColor = True
        '
        'fmSoftwareKey
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(525, 288)
        Me.Controls.Add(Me.spMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmSoftwareKey"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activation Key"
        Me.spMain.Panel1.ResumeLayout(False)
        Me.spMain.Panel2.ResumeLayout(False)
        Me.spMain.ResumeLayout(False)
        Me.upKey.ClientArea.ResumeLayout(False)
        Me.upKey.ClientArea.PerformLayout()
        Me.upKey.ResumeLayout(False)
        Me.tblpButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
