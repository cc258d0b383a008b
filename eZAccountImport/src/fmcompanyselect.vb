' Dialog that lists active data map groups so the user can choose a company file configuration. On
' OK it stores the chosen group ID in GConfigFileID and loads that data map through GDataMapper.
' On Cancel it asks whether to exit, and a Yes sets GConfigFileID to -1 and closes with Cancel.
' The caller reads DialogResult and GConfigFileID after the dialog closes.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System
Imports VelvoTix.CommonClasses

Public Class fmcompanyselect

    Public Sub New(ByVal tb_datamaps As EVRETIX.DataMap.DataMap.DMGroupsDataTable)
        ' This call is required by the designer.
        InitializeComponent()
        ' Runs after InitializeComponent because it sets properties on the label and combo box
        ' that method creates.
        InitializeConfig(tb_datamaps)
    End Sub

    Private Sub InitializeConfig(ByVal tb_datamaps As EVRETIX.DataMap.DataMap.DMGroupsDataTable)
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        ' The config stores the colours as ARGB integers.
        Me.lblPnl.ForeColor = Color.FromArgb(AppConfig.GFIConfig.SectionLblFontColor)
        Me.lblPnl.BackColor = Color.FromArgb(AppConfig.GFIConfig.SectionLblBGColor)

        ''display the active datamap groups in the combo box
        Dim dataview As DataView = New DataView(tb_datamaps)
        ' Inactive groups are hidden, so if none are active the list is empty and OK only shows
        ' the warning.
        dataview.RowFilter = "Active = True"
        Me.cbCompanyFile.DataSource = dataview
        Me.cbCompanyFile.DisplayMember = "DisplayName"
        ' With GroupID as the value member, SelectedValue returns the group ID, not the display
        ' text.
        Me.cbCompanyFile.ValueMember = "GroupID"
        Logger.log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If Me.cbCompanyFile.SelectedValue Is Nothing Then
            MsgBox("Please select a company file.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Missing Required Information")
            Exit Sub
        End If

        ' A selected GroupID of 3 is stored as 3 and passed to ReadDataMapFile as "3".
        GConfigFileID = CInt(Me.cbCompanyFile.SelectedValue)
        GDataMapper.ReadDataMapFile(GConfigFileID.ToString)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Select Case MessageBox.Show("You must select a company file configuration to proeceed.  Do you want to exit the application?", _
                                    "Missing Required Information", _
                                    MessageBoxButtons.YesNo)

            Case Windows.Forms.DialogResult.Yes
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                ' -1 records that no company file was chosen.
                GConfigFileID = -1
                Me.Close()
            Case Windows.Forms.DialogResult.No
                Me.Visible = True
                ' Cancel_Button sets no DialogResult of its own, so the dialog stays open.
                Me.DialogResult = Windows.Forms.DialogResult.None
        End Select
    End Sub

    Private Sub fmcompanyselect_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        ActImportUIProcess.ShowHelp("CompanySelect", "Window")
        ' Cancelling the event stops the form's built-in help mode, so only the help opened above
        ' is shown.
        e.Cancel = True
        Logger.log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub
End Class
