' Handlers for the import form's menu items; each one delegates its work to a method of this form
' or to ActImportUIProcess. The assign item picks between bills and invoices from the transaction
' cell under the mouse. The match item flips its own label and the label of a second item, and
' that label decides whether SetMatch or ClearMatch runs. The reload item keeps a processing
' window on screen during the QB reload. Some handlers log entry and exit, and the last four do
' not.
Option Strict Off

Imports VelvoTix.CommonClasses

Partial Public Class fmAcctImport
    Inherits System.Windows.Forms.Form

    Private Sub tsmiAssignInvoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiAssignInvoice.Click
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        ' A negative amount under the mouse runs AssignBill, any other runs AssignInvoice.
        If _ugImportTransMouseCell IsNot Nothing AndAlso CDec(_ugImportTransMouseCell.Row.Cells("Amount").Value) < 0 Then
            ' For example, an Amount of -25.00 reaches here, while 0 or 25.00 falls through to
            ' AssignInvoice.
            AssignBill()
        Else
            AssignInvoice()
        End If

        Logger.log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    Private Sub tsmiSetMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSetMatch.Click
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        ' The item's own text holds the toggle state. Both items are relabelled together so
        ' the two menus always offer the same next action.
        If tsmiSetMatch.Text = "Set Matched" Then
            ' The labels change before SetMatch or ClearMatch runs, so the next click takes the
            ' opposite branch.
            tsmiSetMatch.Text = "Clear Match"
            tsmSetMatch.Text = "Clear Match"
            SetMatch()
        Else
            tsmiSetMatch.Text = "Set Matched"
            tsmSetMatch.Text = "Set Matched"
            ClearMatch()
        End If
        Logger.log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    Private Sub tsmiReloadQB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiReloadQB.Click
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        ' A new processing window is created on each click and is shown modelessly.
        Dim frmProcessing As New fmProcessing
        Try
            frmProcessing.SetText(AppConfig.GAcctImpConfig.ServiceName, "Reading Data...     Please Wait.")
            frmProcessing.Activate()
            frmProcessing.Show()
            ' Refresh paints the window before ReloadQBData keeps the UI thread busy, which would
            ' otherwise leave it blank.
            frmProcessing.Refresh()
            ActImportUIProcess.ReloadQBData()
        Finally
            frmProcessing.Close()
            frmProcessing.Dispose()
        End Try
        Logger.log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    Private Sub tsmiSetPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSetPreferences.Click
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        ' My.Forms gives the default instance, so repeated clicks show the same preferences form
        ' rather than opening new ones.
        My.Forms.fmPreferences.Show()
        Logger.log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod.Name)
    End Sub

    Private Sub tsmiAddVendorCust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiAddVendorCust.Click
        AddVendor()
    End Sub

    Private Sub tsmiSplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSplit.Click
        SplitTransaction()
    End Sub

    Private Sub tsmiUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiUpdate.Click
        ActImportUIProcess.Check4Updates()
    End Sub

    Private Sub tsmiPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiPurchase.Click
        ActImportUIProcess.PurchaseNow()
    End Sub
End Class
