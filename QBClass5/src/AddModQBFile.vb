' Dialog that collects the details of a QuickBooks company file and proves it can be reached
' before accepting them. A caller can prefill it with SetData, then show it and read the result
' with GetData. GetData hands back values only after the OK handler has succeeded. For the online
' edition, the OK handler builds a provider, then reads the connection ticket and install id from
' the registry and keeps them in fields. For other editions, it opens and closes a test session.
' Choosing a version switches the file and year inputs on or off.
Imports System.Windows.Forms
Imports Interop.QBFC5
Imports AcctSoftBaseClass

Public Class AddModQBFile

#Region "Variables"

  ''' <summary>
  ''' Set only by the OK handler. It decides whether the dialog closes with OK and whether GetData
  ''' fills its outputs. A later failed attempt sets it back to False.
  ''' </summary>
  Private _QBSuccessful As Boolean
  ''' <summary>
  ''' Filled from the registry on the online path. GetData returns it, and the install id below,
  ''' only when the version is the online edition.
  ''' </summary>
  Private _QBOEConnTkt As String
  Private _QBOEInstallID As String

#End Region

  ''' <summary>
  ''' The online edition needs only a company name and a description. Other editions need all five
  ''' inputs. If validation fails or the prompt is cancelled, the flag is unchanged, so the dialog
  ''' stays open.
  ''' </summary>
  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Common.log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod.Name)

    'Check for QuickBooks Online
    If CB_QBVersion.Text.Equals("QuickBooks Online Edition") Then
      If TB_CompanyName.TextLength > 0 And TB_description.TextLength > 0 Then
        If (MessageBox.Show("We are about to access QuickBooks Online Edition.  Please follow the prompts and complete the registration of the product with QuickBooks Online.", "Information", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK) Then
          Try
            ' The provider is disposed right after construction, so only its construction matters
            ' here. The current year is passed because the online edition has no year input.
            Dim qbp As New QBProvider("eZ Account Import", Common.AttendedMode.Unattended, CB_QBVersion.Text, CStr(DateTime.Now.Year), "US")
            qbp.Dispose()
            Application.DoEvents()

            Common.RetrieveQBOERegistry("eZ Account Import", _QBOEConnTkt, _QBOEInstallID)
            Application.DoEvents()

            _QBSuccessful = True

            ' Writes back the ticket and install id that were just read.
            Common.SetQBOERegistry("eZ Account Import", _QBOEConnTkt, _QBOEInstallID)
            Application.DoEvents()

          Catch ex As Exception
            ' Removes the registry entries so a failed registration leaves none behind. The flag
            ' is then set to False, and the rethrow means the dialog does not close.
            Common.ClearQBOERegistry("eZ Account Import")
            _QBSuccessful = False
            Throw ex
          End Try
        End If
      Else
        MessageBox.Show("Please enter a company name and description of the QuickBooks File", "Missing Information")
      End If
    Else
      If TB_CompanyName.TextLength > 0 And TB_description.TextLength > 0 And CB_QBVersion.Text.Length > 0 And CB_QBYear.Text.Length > 0 And TB_File.TextLength > 0 Then
        If (MessageBox.Show("We are about to access QuickBooks.  Please open QuickBooks with the company file selected.  Follow the prompts and allow unattended access to the QuickBooks File.", "Information", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK) Then
          Try
            Application.DoEvents()
            Dim qbp As New QBProvider("Galsatec QuickBooks Interface", Common.AttendedMode.Unattended, CB_QBVersion.Text, CB_QBYear.Text, "US")
            Application.DoEvents()
            ' Success is recorded only after BeginSession returns. A file that cannot be opened
            ' therefore reaches the Catch block instead.
            qbp.BeginSession()
            _QBSuccessful = True
            ' The test is over, so the session is ended and the connection closed.
            qbp.Dispose()
            Application.DoEvents()
          Catch ex As Exception
            _QBSuccessful = False
            Throw ex
          End Try
        End If
      Else
        MessageBox.Show("Please fill in all the QuickBooks company file information.", "Missing Information")
      End If
    End If

    ' The only path that closes the dialog with OK.
    If _QBSuccessful Then
      Me.DialogResult = System.Windows.Forms.DialogResult.OK
      Me.Close()
    End If
    Common.log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod.Name)
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Common.log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod.Name)
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    ' Empties the inputs so the form starts blank if it is shown again.
    Me.ClearData()
    Me.Close()
    Common.log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod.Name)
  End Sub

  Private Sub CB_QBVersion_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_QBVersion.SelectedValueChanged
    Common.log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod.Name)
    ' The online edition has no local file or year, so those inputs are emptied and disabled.
    ' Choosing another version re-enables them but does not restore their old values.
    If CB_QBVersion.Text.Equals("QuickBooks Online Edition") Then
      TB_File.Enabled = False
      TB_File.Text = ""
      Btn_SelectFolder.Enabled = False
      CB_QBYear.Enabled = False
      CB_QBYear.Text = ""
    Else
      TB_File.Enabled = True
      Btn_SelectFolder.Enabled = True
      CB_QBYear.Enabled = True
    End If
    Common.log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod.Name)
  End Sub

  Private Sub Btn_SelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SelectFolder.Click
    Common.log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod.Name)
    If OFD_SelectQBFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
      TB_File.Text = OFD_SelectQBFile.FileName
    End If
    Common.log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod.Name)
  End Sub

#Region "Methods"

  Public Sub SetData(ByVal companyname As String, ByVal description As String, ByVal filename As String, ByVal version As String, ByVal year As String)
    Common.log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod.Name)
    TB_description.Text = description
    TB_CompanyName.Text = companyname
    TB_File.Text = filename
    CB_QBVersion.Text = version
    CB_QBYear.Text = year
    Common.log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod.Name)
  End Sub

  Public Sub ClearData()
    Common.log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod.Name)
    TB_description.Text = ""
    TB_CompanyName.Text = ""
    TB_File.Text = ""
    CB_QBVersion.Text = ""
    CB_QBYear.Text = ""
    Common.log.Debug("Exit:" & Reflection.MethodBase.GetCurrentMethod.Name)
  End Sub

  ''' <summary>
  ''' Returns True or False as an Object. When it returns False, the ByRef arguments are left
  ''' untouched. For a desktop file, the ticket and install id come back as empty strings.
  ''' </summary>
  Public Function GetData(ByRef companyfilename As String, ByRef description As String, ByRef fullfilename As String, ByRef version As String, ByRef year As String, ByRef conntkt As String, ByRef installid As String) As Object
    Common.log.Debug("Enter:" & Reflection.MethodBase.GetCurrentMethod.Name)
    'Return _QBSuccessful and data
    If _QBSuccessful Then
      description = TB_description.Text
      fullfilename = TB_File.Text
      version = CB_QBVersion.Text
      year = CB_QBYear.Text
      companyfilename = TB_CompanyName.Text
      If version.Equals("QuickBooks Online Edition") Then
        conntkt = _QBOEConnTkt
        installid = _QBOEInstallID
      Else
        conntkt = ""
        installid = ""
      End If
      Return True
    Else
      Return False
    End If
  End Function

#End Region

End Class
