Imports System.IO
Imports System.Xml.Linq
Imports System.Net.NetworkInformation
Imports VelvoTix.CommonClasses

' RegCommon: the registration file, the software key kept on this machine and the calls to the
' maker's key and subscription services (their proxies are RegCommon.wsZSI and RegCommon.wsEVRETIX).
Namespace Global.RegCommon

    ''' <summary>
    ''' NotSet is 0, so it is the value of a status never assigned; Write stores the status by its
    ''' name.
    ''' </summary>
    Public Class RegCommon
        Public Enum ClientStatus
            NotSet = 0
            Active = 1
        End Enum
    End Class

    Public Module Registration
        ''' <summary>True when the product's registration file is there and readable; hands back the
        ''' accounting software version and year it holds.</summary>
        Public Function HasRegistered(ByVal product As String, ByVal path As String, ByRef version As String, ByRef year As String) As Boolean
            ' A missing file returns False without logging. Any failure while reading is logged
            ' and also gives False, and in both cases version and year are left as the caller
            ' passed them.
            If Not File.Exists(RegConfiguration.RegFileName(product, path)) Then Return False
            Try
                Dim cfg As RegConfiguration.RegistrationConfig = RegConfiguration.ReadRegistrationConfigFromFile(product, path)
                version = cfg.BusRegInfo.SoftwareVersion
                year = cfg.BusRegInfo.SoftwareYear
                Return True
            Catch ex As Exception
                Logger.log.Error("Unreadable registration file.", ex)
                Return False
            End Try
        End Function

        ''' <summary>The physical address of the first working network card, or the machine name.</summary>
        Public Function MachineID() As String
            ' Cards are tried in the order the system lists them. Any exception while listing
            ' them, or finding no usable card, falls back to the machine name.
            Try
                For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                    Dim mac As String = nic.GetPhysicalAddress().ToString()
                    ' Loopback cards are skipped, as are addresses made only of zeros:
                    ' "000000000000" trims to an empty string.
                    If nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso mac.Trim("0"c).Length > 0 Then Return mac
                Next
            Catch ex As Exception
                Logger.log.Debug("No network card address: " & ex.Message)
            End Try
            Return Environment.MachineName
        End Function
    End Module

    Public Class RegConfiguration

        Public Shared Function RegFileName(ByVal product As String, ByVal path As String) As String
            ' Spaces are dropped from the product name, so "eZ Account Import" gives
            ' eZAccountImport.reg in the folder.
            Return IO.Path.Combine(path, product.Replace(" ", "") & ".reg")
        End Function

        Public Shared Function ReadRegistrationConfigFromFile(ByVal product As String, ByVal path As String) As RegistrationConfig
            ' Load throws when the file is missing or is not XML; HasRegistered and
            ' IsValidSoftwareKey catch this.
            Dim x As XElement = XElement.Load(RegFileName(product, path))
            Dim cfg As New RegistrationConfig
            ' The folder is recorded so a configuration read here can be saved back to the same
            ' place with Write.
            cfg.SetPath(path)
            cfg.ProductName = CStr(x.Element("ProductName"))
            cfg.FIName = CStr(x.Element("FIName"))
            cfg.CountryCode = CStr(x.Element("CountryCode"))
            cfg.MAC = CStr(x.Element("MAC"))
            cfg.BusinessID = CInt(x.Element("BusinessID"))
            cfg.FSPID = CInt(x.Element("FSPID"))
            ' Write stores the status by name and it is parsed back by name; a missing RegStatus
            ' element makes Parse throw.
            cfg.RegStatus = CType([Enum].Parse(GetType(RegCommon.ClientStatus), CStr(x.Element("RegStatus"))), RegCommon.ClientStatus)
            ' The structure is boxed into a ValueType so that FieldInfo.SetValue changes the boxed
            ' copy. On a plain structure variable, each SetValue would change a temporary copy and
            ' the values would be lost.
            Dim info As ValueType = New CommonStructs.BusinessRegInfo
            For Each f As Reflection.FieldInfo In GetType(CommonStructs.BusinessRegInfo).GetFields()
                ' Each public field of BusinessRegInfo comes from the child element of the same
                ' name; a missing child leaves that field Nothing.
                f.SetValue(info, CStr(x.Element("BusRegInfo").Element(f.Name)))
            Next
            cfg.BusRegInfo = CType(info, CommonStructs.BusinessRegInfo)
            Dim a As XElement = x.Element("Addr")
            cfg.Addr = New Address
            ' An Addr element is required, because reading a file without one throws here.
            cfg.Addr.SetFullAddress(CStr(a.Element("Addr1")), CStr(a.Element("Addr2")), CStr(a.Element("City")), CStr(a.Element("State")), CStr(a.Element("Zip")), CStr(a.Element("Country")))
            Return cfg
        End Function

        ''' <summary>What the user registered with: business, contact, address, accounting software.</summary>
        Public Class RegistrationConfig
            Public BusRegInfo As CommonStructs.BusinessRegInfo
            Public Addr As Address
            Public CountryCode As String
            Public MAC As String
            Public FIName As String
            Public ProductName As String
            Public BusinessID As Integer
            Public FSPID As Integer
            Public RegStatus As RegCommon.ClientStatus
            Private _Path As String

            Public Sub SetPath(ByVal path As String)
                _Path = path
            End Sub

            ''' <summary>Writes the registration file of ProductName into the folder given by SetPath.</summary>
            Public Sub Write()
                ' An empty MAC is replaced with this machine's ID, so every file Write saves
                ' carries one.
                If String.IsNullOrEmpty(MAC) Then MAC = MachineID()
                Dim info As New XElement("BusRegInfo")
                For Each f As Reflection.FieldInfo In GetType(CommonStructs.BusinessRegInfo).GetFields()
                    ' Fields that are Nothing are written as empty elements, so reading them back
                    ' gives "" instead of Nothing.
                    info.Add(New XElement(f.Name, If(f.GetValue(BusRegInfo), "")))
                Next
                ' A missing address becomes a blank one, so all six Addr children are written and
                ' ReadRegistrationConfigFromFile finds them.
                If Addr Is Nothing Then Addr = New Address
                Dim x As New XElement("Registration",
                    New XElement("ProductName", If(ProductName, "")), New XElement("FIName", If(FIName, "")),
                    New XElement("CountryCode", If(CountryCode, "")), New XElement("MAC", MAC),
                    New XElement("BusinessID", BusinessID), New XElement("FSPID", FSPID),
                    New XElement("RegStatus", RegStatus.ToString()), info,
                    New XElement("Addr", New XElement("Addr1", If(Addr.Addr1, "")), New XElement("Addr2", If(Addr.Addr2, "")),
                                 New XElement("City", If(Addr.City, "")), New XElement("State", If(Addr.State, "")),
                                 New XElement("Zip", If(Addr.Zip, "")), New XElement("Country", If(Addr.Country, ""))))
                ' The folder comes from SetPath, which must be called before Write.
                Directory.CreateDirectory(_Path)
                x.Save(RegFileName(ProductName, _Path))
            End Sub
        End Class
    End Class

    ''' <summary>The software key of this machine, its demo uses, and the key and subscription checks
    ''' made with the maker's services. Only the key service can make a key valid.</summary>
    Public Class SoftwareKey
        Public Const MaxDemoUses As Integer = 4
        Private ReadOnly _Product As String
        Private ReadOnly _DataPath As String
        Private ReadOnly _IsUserDataStore As Boolean

        Public Sub New(ByVal product As String, ByVal dataPath As String, ByVal isUserDataStore As Boolean)
            _Product = product
            _DataPath = dataPath
            _IsUserDataStore = isUserDataStore
        End Sub

        Private Function KeyFileName(ByVal product As String) As String
            ' The file name follows the same rule as the registration file in the same data path,
            ' so "eZ Account Import" gives eZAccountImport.key.
            Return Path.Combine(_DataPath, product.Replace(" ", "") & ".key")
        End Function

        Private Function ReadKeyFile(ByVal product As String) As XElement
            If File.Exists(KeyFileName(product)) Then Return XElement.Load(KeyFileName(product))
            ' Without a key file, an in-memory default with an empty key and zero demo uses is
            ' returned; nothing is written until WriteKeyFile.
            Return New XElement("SoftwareKey", New XElement("Key", ""), New XElement("DemoUses", 0))
        End Function

        Private Sub WriteKeyFile(ByVal product As String, ByVal x As XElement)
            Directory.CreateDirectory(_DataPath)
            x.Save(KeyFileName(product))
        End Sub

        ''' <summary>The key saved for the product, "" when none.</summary>
        Public Function GetSoftwareKey() As String
            Return CStr(ReadKeyFile(_Product).Element("Key"))
        End Function

        Public ReadOnly Property SoftwareKey As String
            Get
                ' Each get reads the key file again.
                Return GetSoftwareKey()
            End Get
        End Property

        ''' <summary>True only when a key is saved for the product, has the key layout and the key
        ''' service confirms it for this business and machine.</summary>
        Public Function IsValidSoftwareKey(ByVal product As String) As Boolean
            ' An empty key splits into a single part, so it fails the count test before any file
            ' read or service call.
            Dim parts() As String = CStr(ReadKeyFile(product).Element("Key")).Split("-"c)
            If parts.Length <> 4 OrElse Not ValidateKeys(product, parts(0), parts(1), parts(2), parts(3)) Then Return False
            Dim reg As RegConfiguration.RegistrationConfig
            Try
                ' The registration is read from the same data path as the key, because the service
                ' needs its FSPID and BusinessID.
                reg = RegConfiguration.ReadRegistrationConfigFromFile(product, _DataPath)
            Catch ex As Exception
                Logger.log.Info("Software key without registration: " & ex.Message)
                Return False
            End Try
            ' Only Valid counts; every other status gives False.
            Return VerifyKeyAndMachine(reg.FSPID, reg.BusinessID, product, parts(0), parts(1), parts(2), parts(3)) = wsZSI.SubscriptionStatus.Valid
        End Function

        ''' <summary>Layout check only: four parts of four letters or digits.</summary>
        Public Function ValidateKeys(ByVal product As String, ByVal key1 As String, ByVal key2 As String, ByVal key3 As String, ByVal key4 As String) As Boolean
            For Each k As String In {key1, key2, key3, key4}
                ' Each of the four parts must be exactly four characters, all letters or digits:
                ' "AB12" passes, while "AB1", "AB-1" or Nothing fail.
                If k Is Nothing OrElse k.Length <> 4 OrElse Not k.All(Function(c) Char.IsLetterOrDigit(c)) Then Return False
            Next
            Return True
        End Function

        Public Function VerifyKeyAndMachine(ByVal fspid As Integer, ByVal businessId As Integer, ByVal product As String, ByVal key1 As String, ByVal key2 As String, ByVal key3 As String, ByVal key4 As String) As wsZSI.SubscriptionStatus
            Try
                ' The parts are joined again with dashes, and this machine's ID is sent with them
                ' so the service checks key and machine together.
                Return New wsZSI.KeyService().VerifyKeyAndMachine(fspid, businessId, product, String.Join("-", key1, key2, key3, key4), MachineID())
            Catch ex As Exception
                Logger.log.Error("Key service not reachable.", ex)
                ' If the service is unreachable or fails, the result is Invalid, so an offline
                ' check fails the same way a rejected key does.
                Return wsZSI.SubscriptionStatus.Invalid
            End Try
        End Function

        Public Function VerifySubscription(ByVal fspid As Integer, ByVal product As String, ByVal businessId As Integer) As wsEVRETIX.SubscriptionStatus
            Try
                ' The key is read from the key file when the call is made.
                Return New wsEVRETIX.SubscriptionService().VerifySubscription(fspid, product, businessId, GetSoftwareKey())
            Catch ex As Exception
                Logger.log.Error("Subscription service not reachable.", ex)
                ' A failure gives Unknown rather than a rejection, so callers can tell a missing
                ' answer from a refusal.
                Return wsEVRETIX.SubscriptionStatus.Unknown
            End Try
        End Function

        Public Sub SaveSoftwareKey(ByVal product As String, ByVal key1 As String, ByVal key2 As String, ByVal key3 As String, ByVal key4 As String)
            ' The existing file is read first so the demo-use count is kept when the key changes.
            Dim x As XElement = ReadKeyFile(product)
            ' The key is stored upper-cased, and this is the form IsValidSoftwareKey later checks.
            x.SetElementValue("Key", String.Join("-", key1, key2, key3, key4).ToUpper())
            WriteKeyFile(product, x)
        End Sub

        ''' <summary>Demo uses left before this one; counts this use when one is left.</summary>
        Public Function DemoUsesLeft(ByVal product As String) As Integer
            Dim x As XElement = ReadKeyFile(product)
            ' Example with MaxDemoUses 4: a stored count of 0 gives 4, writes 1 and returns 4; a
            ' count of 3 gives 1, writes 4 and returns 1; a count of 4 or more gives 0.
            Dim left As Integer = Math.Max(0, MaxDemoUses - CInt(x.Element("DemoUses")))
            ' When no use is left, the file is not rewritten and 0 is returned.
            If left > 0 Then
                x.SetElementValue("DemoUses", MaxDemoUses - left + 1)
                WriteKeyFile(product, x)
            End If
            Return left
        End Function
    End Class

End Namespace
