<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmProcessing
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmProcessing))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ProcessingLbl = New System.Windows.Forms.Label()
        Me.FormLbl = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Animated_Clock
        Me.PictureBox1.Location = New System.Drawing.Point(176, 41)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(104, 103)
        Me.PictureBox1.TabIndex = 21
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.UseWaitCursor = True
        '
        'ProcessingLbl
        '
        Me.ProcessingLbl.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ProcessingLbl.Location = New System.Drawing.Point(-3, 41)
        Me.ProcessingLbl.Name = "ProcessingLbl"
        Me.ProcessingLbl.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.ProcessingLbl.Size = New System.Drawing.Size(180, 103)
        Me.ProcessingLbl.TabIndex = 20
        Me.ProcessingLbl.Text = "We are currently processing." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please Wait...." & Global.Microsoft.VisualBasic.ChrW(32) & " "
        Me.ProcessingLbl.UseWaitCursor = True
        '
        'FormLbl
        '
        Me.FormLbl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormLbl.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.FormLbl.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormLbl.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.FormLbl.Location = New System.Drawing.Point(-3, 0)
        Me.FormLbl.Name = "FormLbl"
        Me.FormLbl.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.FormLbl.Size = New System.Drawing.Size(303, 32)
        Me.FormLbl.TabIndex = 19
        Me.FormLbl.Text = "Processing...."
        Me.FormLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FormLbl.UseWaitCursor = True
        '
        'ProcessingForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(298, 163)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ProcessingLbl)
        Me.Controls.Add(Me.FormLbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProcessingForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ProcessingForm"
        Me.UseWaitCursor = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents ProcessingLbl As Label
    Friend WithEvents FormLbl As Label
End Class
