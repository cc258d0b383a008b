<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class webGSImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(webGSImport))
        Me.wbImport = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'wbImport
        '
        Me.wbImport.CausesValidation = False
        Me.wbImport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbImport.Location = New System.Drawing.Point(0, 0)
        Me.wbImport.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.wbImport.MinimumSize = New System.Drawing.Size(27, 25)
        Me.wbImport.Name = "wbImport"
        Me.wbImport.ScriptErrorsSuppressed = True
        Me.wbImport.Size = New System.Drawing.Size(876, 691)
        Me.wbImport.TabIndex = 0
        '
        'webGSImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(876, 691)
        Me.Controls.Add(Me.wbImport)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "webGSImport"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importing Transactions"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wbImport As System.Windows.Forms.WebBrowser
End Class
