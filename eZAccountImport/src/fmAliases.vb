Imports VelvoTix.CommonClasses

''' <summary>
''' Edits and deletes the saved aliases of the current company.
''' </summary>
Public Class fmAliases
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvAliases As DataGridView
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents btnClose As Button

    Public Sub New()
        InitializeComponent()
        ResetQBData()
    End Sub

    ''' <summary>
    ''' Shows the aliases of the company now open.
    ''' </summary>
    Public Sub ResetQBData()
        ' With no data mapper the grid is left unbound.
        If StartUp.GDataMapper Is Nothing Then Return
        ' The grid is bound straight to the mapper's table, so edits change that table in place.
        ' Save keeps them, and Close rolls them back.
        dgvAliases.DataSource = StartUp.GDataMapper.DataMap_TB
        ' These columns are hidden when present. The Contains check lets a table without one of
        ' them pass.
        For Each key As String In New String() {"MatchField", "BankAcct", "TranType", "Amount", "Notes"}
            If dgvAliases.Columns.Contains(key) Then dgvAliases.Columns(key).Visible = False
        Next
        ShowClasses()
        ShowCustomers()
    End Sub

    Private Sub ShowColumn(ByVal key As String, ByVal visible As Boolean)
        If dgvAliases.Columns.Contains(key) Then dgvAliases.Columns(key).Visible = visible
    End Sub

    Public Sub ShowClasses()
        If ActImportUIProcess.CurrentSettings IsNot Nothing Then ShowColumn("TranClass", ActImportUIProcess.CurrentSettings.ShowClasses)
    End Sub

    Public Sub ShowCustomers()
        If ActImportUIProcess.CurrentSettings IsNot Nothing Then ShowColumn("CustomerJob", ActImportUIProcess.CurrentSettings.ShowCustomers)
    End Sub

    ''' <summary>
    ''' Redraws the account column, which shows account numbers when the settings ask for them.
    ''' </summary>
    Public Sub ShowAccountNbr()
        ' Repainting makes CellFormatting run again for the visible cells, so the current
        ' ShowAcctNbr setting takes effect.
        dgvAliases.Invalidate()
    End Sub

    Private Sub dgvAliases_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles dgvAliases.CellFormatting
        ' With account numbers off, or no provider to look them up, cells show their raw values.
        If ActImportUIProcess.CurrentSettings Is Nothing OrElse Not ActImportUIProcess.CurrentSettings.ShowAcctNbr OrElse ActImportUIProcess.GAcctSoftProvider Is Nothing Then Return
        ' The column is found by its bound property name "Account", so renaming its header does
        ' not affect this.
        If dgvAliases.Columns(e.ColumnIndex).DataPropertyName = "Account" AndAlso e.Value IsNot Nothing AndAlso Not IsDBNull(e.Value) Then
            e.Value = fmAddAlias.AccountWithNumber(e.Value.ToString)
            ' FormattingApplied tells the grid to show the built text as it is.
            e.FormattingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' Saves the aliases and applies them again to the open import.
    ''' </summary>
    Public Sub SaveAliases()
        ' EndEdit commits a cell still being edited, so that its value is in the table before the
        ' map is saved.
        dgvAliases.EndEdit()
        StartUp.GDataMapper.SaveDataMap()
        fmAcctImport.AliasesChanged()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        ' The placeholder new row has no data row and is skipped. Delete only marks the row, which
        ' leaves the view; Save keeps the deletion and Close undoes it.
        If dgvAliases.CurrentRow IsNot Nothing AndAlso Not dgvAliases.CurrentRow.IsNewRow Then CType(dgvAliases.CurrentRow.DataBoundItem, DataRowView).Row.Delete()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        SaveAliases()
        Me.Hide()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        ' RejectChanges returns the table to its last accepted state, undoing the edits and
        ' deletions made in the grid since then.
        StartUp.GDataMapper.DataMap_TB.RejectChanges()
        Me.Hide()
    End Sub

    Private Sub InitializeComponent()
        dgvAliases = New DataGridView With {.Dock = DockStyle.Fill, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        btnDelete = New Button With {.Text = "Delete", .AutoSize = True}
        btnSave = New Button With {.Text = "Save", .AutoSize = True}
        btnClose = New Button With {.Text = "Close", .AutoSize = True}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {btnClose, btnSave, btnDelete})
        Controls.AddRange(New Control() {dgvAliases, buttons})
        ClientSize = New Size(760, 340)
        Text = "Aliases"
    End Sub

End Class
