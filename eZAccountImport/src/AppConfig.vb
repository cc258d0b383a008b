' Loads the branding and account-import settings from disk into shared fields, so one call to
' GetConfiguration serves every caller; a read error is shown in a message box and then rethrown.
Imports VelvoTix.CommonClasses

Public Class AppConfig

    Public Shared GFIConfig As Configuration.FIBrandingConfig
    Public Shared GAcctImpConfig As Configuration.AcctImportConfig

    Public Sub GetConfiguration()

        ' Fresh objects are assigned first, so after a failed read the fields hold new instances
        ' rather than earlier settings.
        GFIConfig = New Configuration.FIBrandingConfig
        GAcctImpConfig = New Configuration.AcctImportConfig

        Try
            Dim sPath As String
            ' The parent of the all-users application data folder is used, with a trailing
            ' backslash for the readers.
            sPath = System.IO.Directory.GetParent(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData).ToString & "\"

            'Read the FI Branding configuration info from disk
            GFIConfig = Configuration.ReadFIBrandingConfigFromFile(sPath)
            GAcctImpConfig = Configuration.ReadAcctImportConfigFromFile(sPath)
        Catch ex As Exception
            MsgBox(ex.Message)
            Throw ex
        End Try
    End Sub

End Class
