Imports System.IO
Imports System.Xml.Serialization

Namespace Global.VelvoTix.CommonClasses

    ''' <summary>
    ''' The program's configuration files: branding and product settings (XML, read from the folder
    ''' the program passes, else the copy shipped in the program folder), and the company-file and
    ''' import settings tables kept under the shared data path.
    ''' </summary>
    Public Class Configuration

        Public Const FIBrandingFile As String = "FIBrandingConfig.xml"
        Public Const AcctImportFile As String = "AcctImportConfig.xml"
        Public Const QBSettingsFile As String = "QBSettings.xml"
        Public Const ImportSettingsFile As String = "ImportSettings.xml"

        ''' <summary>The financial institution's branding: links, ids and label colours (ARGB).</summary>
        Public Class FIBrandingConfig
            Public FSPID As Integer
            Public FIName As String = ""
            Public FIURL As String = ""
            Public FIPrivacyURL As String = ""
            Public FI_CS_URL As String = ""
            Public IsUserDataStore As Boolean
            Public FormLblBGColor As Integer
            Public FormLblFontColor As Integer
            Public SectionLblBGColor As Integer
            Public SectionLblFontColor As Integer
        End Class

        ''' <summary>The product's own settings.</summary>
        Public Class AcctImportConfig
            Public ServiceName As String = ""
            Public ContactEmail As String = ""
            Public PurchaseURL As String = ""
            Public FSPID As Integer
            Public PurchaseButton As Boolean
            Public ShowGettingStarted As Boolean
        End Class

        Public Shared Function ReadFIBrandingConfigFromFile(path As String) As FIBrandingConfig
            Return CType(ReadXmlFile(GetType(FIBrandingConfig), ConfigFile(path, FIBrandingFile)), FIBrandingConfig)
        End Function

        Public Shared Function ReadAcctImportConfigFromFile(path As String) As AcctImportConfig
            Return CType(ReadXmlFile(GetType(AcctImportConfig), ConfigFile(path, AcctImportFile)), AcctImportConfig)
        End Function

        ''' <summary>The file in the given folder, or the one shipped in the program folder when the folder has none.</summary>
        Private Shared Function ConfigFile(path As String, name As String) As String
            Dim f As String = IO.Path.Combine(path, name)
            If File.Exists(f) Then Return f
            Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name)
        End Function

        Private Shared Function ReadXmlFile(t As Type, fileName As String) As Object
            Using s As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                Return New XmlSerializer(t).Deserialize(s)
            End Using
        End Function

        ''' <summary>The company files; an empty table when none has been saved yet.</summary>
        Public Shared Function ReadQBSettings(path As String) As CommonTables.CompanyFilesDataTable
            Dim table As New CommonTables.CompanyFilesDataTable
            Dim f As String = IO.Path.Combine(path, QBSettingsFile)
            If File.Exists(f) Then table.ReadXml(f)
            Return table
        End Function

        Public Shared Sub SaveQBSettings(path As String, table As CommonTables.CompanyFilesDataTable)
            SaveTable(path, QBSettingsFile, table)
        End Sub

        ''' <summary>The import settings; throws IO.FileNotFoundException when none have been saved yet.</summary>
        Public Shared Function ReadImportSettings(path As String) As CommonTables.ImportSettingsDataTable
            Dim f As String = IO.Path.Combine(path, ImportSettingsFile)
            If Not File.Exists(f) Then Throw New FileNotFoundException("No import settings saved yet.", f)
            Dim table As New CommonTables.ImportSettingsDataTable
            table.ReadXml(f)
            Return table
        End Function

        Public Shared Sub SaveImportSettings(path As String, table As CommonTables.ImportSettingsDataTable)
            SaveTable(path, ImportSettingsFile, table)
        End Sub

        Private Shared Sub SaveTable(path As String, name As String, table As DataTable)
            Directory.CreateDirectory(path)
            table.WriteXml(IO.Path.Combine(path, name), XmlWriteMode.WriteSchema)
        End Sub
    End Class

End Namespace
