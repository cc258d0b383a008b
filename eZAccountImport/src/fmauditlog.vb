''' <summary>
''' Lists the audit log: every change the program made in QuickBooks, newest first.
''' </summary>
Public Class fmauditlog
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvLog As DataGridView
    Friend WithEvents btnRefresh As Button
    Friend WithEvents btnClose As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reads the log file again into the list.
    ''' </summary>
    Public Sub LoadLog()
        ' Sorting by LogDate descending puts the newest entries first.
        Dim dv As New DataView(StartUp.G_AuditLog.ReadLog())
        dv.Sort = "LogDate DESC"
        dgvLog.DataSource = dv
    End Sub

    ''' <summary>
    ''' Shown and Refresh share this handler, so the log file is read again each time the form is
    ''' shown.
    ''' </summary>
    Private Sub fmauditlog_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown, btnRefresh.Click
        LoadLog()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        ' Hiding keeps the same instance for the next time it is shown.
        Me.Hide()
    End Sub

    Private Sub InitializeComponent()
        dgvLog = New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
        btnRefresh = New Button With {.Text = "Refresh", .AutoSize = True}
        btnClose = New Button With {.Text = "Close", .AutoSize = True}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {btnClose, btnRefresh})
        Controls.AddRange(New Control() {dgvLog, buttons})
        ClientSize = New Size(860, 400)
        Text = "Audit Log"
    End Sub

End Class
