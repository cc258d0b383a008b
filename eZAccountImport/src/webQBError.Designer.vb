<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class webQBError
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(webQBError))
        Me.wbReg = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'wbReg
        '
        Me.wbReg.CausesValidation = False
        Me.wbReg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbReg.Location = New System.Drawing.Point(0, 0)
        Me.wbReg.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbReg.Name = "wbReg"
        Me.wbReg.ScriptErrorsSuppressed = True
        Me.wbReg.Size = New System.Drawing.Size(860, 520)
        Me.wbReg.TabIndex = 0
        '
        'webQBError
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 520)
        Me.Controls.Add(Me.wbReg)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "webQBError"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "wbRegistration"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wbReg As System.Windows.Forms.WebBrowser
End Class
