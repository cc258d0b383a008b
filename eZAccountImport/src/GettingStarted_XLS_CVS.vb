' Lets the user pick a CSV or Excel mapping format file, falling back to a standard format path.
' GetFormat sets the default path under the parent of the all-users application data folder. It
' then searches that folder for formats matching the given mappings, after the per-user folder
' when the user data store is on. It binds the result to the combo box and, when a choice is
' needed, blocks in ShowDialog. SelectedFormat is meant to be read after GetFormat returns. The
' close button sets DialogResult, which ends that modal call.
Imports VelvoTix.CommonClasses

Public Class GettingStarted_XLS_CVS


#Region "Variables"
    ''' <summary>
    ''' Rows of available formats; the FileName column holds the file path that becomes the combo's
    ''' value.
    ''' </summary>
    Private _fileFormats As BankAccount.TranMappings.ExcelCSVMappingFilesDataTable
    ''' <summary>
    ''' Set before the lookup, so it is filled even when the lookup fails; replaced by the sole
    ''' match's file name when exactly one format is found.
    ''' </summary>
    Private _DefaultFormat As String
#End Region

#Region "Properties"

    ''' <summary>
    ''' Empty combo text counts as no choice, so the default path is returned; before GetFormat
    ''' runs, that default is still Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedFormat As String
        Get
            If String.IsNullOrEmpty(ucFileFormat.Text) Then
                Return _DefaultFormat
            Else
                Return ucFileFormat.Value.ToString
            End If
        End Get
    End Property

#End Region


#Region "Public Methods"
    Public Sub New()
        InitializeComponent()
        Me.InitializeConfig()
    End Sub

    Public Sub GetFormat(ByVal mappings As String)
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        ' With empty mappings the dialog is always shown, even for a single format; with mappings
        ' given, one match skips the dialog.
        If String.IsNullOrEmpty(mappings) Then

            Try
                Dim appDir = IO.Directory.GetParent(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData).ToString & "\"
                _DefaultFormat = appDir & "formats\_EVRETIX-Standard_Format_N.evretix"
                Dim folders As New List(Of String)
                ' The per-user folder goes into the array ahead of the shared folder.
                If AppConfig.GFIConfig.IsUserDataStore Then folders.Add(IO.Directory.GetParent(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData).ToString)
                folders.Add(appDir)
                _fileFormats = BankAccount.BankAcctCommon.GetCSVExcelFormats(folders.ToArray, mappings)

            Catch ex As Exception
                ' On any failure the list still holds one row pointing at the default path, so the
                ' combo is never empty.
                _fileFormats = New BankAccount.TranMappings.ExcelCSVMappingFilesDataTable
                _fileFormats.AddExcelCSVMappingFilesRow(_DefaultFormat, "EVRETIX-Standard Format")
                Logger.log.Error("Error getting the different file CSV,Excel formats.")
            End Try

            Me.ucFileFormat.DataSource = _fileFormats
            Me.ucFileFormat.ValueMember = "FileName"
            ' FileName stays the ValueMember while hidden, so only the display name shows but the
            ' path is returned.
            Me.ucFileFormat.DisplayLayout.Bands(0).Columns("FileName").Hidden = True

            Me.ShowDialog()
        Else
            Try
                Dim appDir = IO.Directory.GetParent(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData).ToString & "\"
                _DefaultFormat = appDir & "formats\_EVRETIX-Standard_Format_N.evretix"
                Dim folders As New List(Of String)
                If AppConfig.GFIConfig.IsUserDataStore Then folders.Add(IO.Directory.GetParent(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData).ToString)
                folders.Add(appDir)
                _fileFormats = BankAccount.BankAcctCommon.GetCSVExcelFormats(folders.ToArray, mappings)

            Catch ex As Exception
                _fileFormats = New BankAccount.TranMappings.ExcelCSVMappingFilesDataTable
                _fileFormats.AddExcelCSVMappingFilesRow(_DefaultFormat, "EVRETIX-Standard Format")
                Logger.log.Error("Error getting the different file CSV,Excel formats.")
            End Try

            ' Example: mappings given and one format found; its FileName becomes the default, the
            ' combo is never bound, its text stays empty, and SelectedFormat returns that file.
            If _fileFormats.Count = 1 Then
                _DefaultFormat = _fileFormats.Rows(0).Item("FileName").ToString
            Else
                Me.ucFileFormat.DataSource = _fileFormats
                Me.ucFileFormat.ValueMember = "FileName"
                Me.ucFileFormat.DisplayLayout.Bands(0).Columns("FileName").Hidden = True

                Me.ShowDialog()
            End If
        End If

        Logger.log.Debug("Exit:" & System.Reflection.MethodInfo.GetCurrentMethod().Name)

    End Sub
#End Region


#Region "Private Methods"

    Private Sub InitializeConfig()
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod().Name)

        Dim config As New AppConfig

        ' Section label colors come from config as ARGB integers.
        Me.FormLbl.ForeColor = Color.FromArgb(AppConfig.GFIConfig.SectionLblFontColor)
        Me.FormLbl.BackColor = Color.FromArgb(AppConfig.GFIConfig.SectionLblBGColor)

        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod().Name)

    End Sub
    Private Sub CloseForm()
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod().Name)


        ' Ending the dialog returns control to GetFormat (a plain Hide leaves the other windows
        ' disabled under Mono).
        Me.DialogResult = DialogResult.OK

        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod().Name)

    End Sub


    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod().Name)

        CloseForm()

        Logger.log.Debug("Enter:" & System.Reflection.MethodInfo.GetCurrentMethod().Name)

    End Sub


#End Region


End Class
