' Keeps a shared logger, an attended/unattended mode enum, and three shared helpers that store a
' connection ticket and installation ID under a per-application key in the current user's
' registry. SetQBOERegistry writes the pair, RetrieveQBOERegistry reads it back through ByRef
' arguments, and ClearQBOERegistry deletes the application's key. The ticket is stored as a binary
' value holding one byte per character, and reading widens each byte back into a character, so the
' two methods must stay in step.
Imports log4net.Config
Imports QBFC8Lib
Imports AcctSoftBaseClass


Public Class Common

    ''' <summary>
    ''' A single logger named "ClassLibrary", shared by every caller of this class.
    ''' </summary>
    Public Shared log As log4net.ILog = log4net.LogManager.GetLogger("ClassLibrary")
    'Don't put Module Level variables in Library, DLL. 
    Public Enum AttendedMode
        Unattended = 0 'Forced 0 means False
        Attended = 1
    End Enum

#Region "QB Open Mode (Database connections stuff for QuickBooks Online Edition)"
    'Reference to Quickbooks Order Manager database connection coder (Subroutine) from library code 
    'QBOECommon.vb at http://www500.intuit.com/doc/qdkhelp/filename/orderman.html

    Public Shared Sub RetrieveQBOERegistry(ByVal appname As String, ByRef connectiontkt As String, ByRef connectionid As String)
        Dim subKey As Microsoft.Win32.RegistryKey
        Dim strregkey As String
        Dim byteKey() As Byte
        Dim charKey() As Char
        Dim regUsers As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users
        Dim i As Integer

        strregkey = "Software\\Intuit\\QBOEQBXMLRP\\" & appname & "\\"
        subKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strregkey, False)
        ' When the key is absent, both ByRef arguments keep whatever values the caller passed in.
        If Not subKey Is Nothing Then
            Dim ascii As New System.Text.ASCIIEncoding
            ' A missing ConnTkt value yields an empty byte array, so the ReDim to -1 produces a
            ' zero-length char array.
            byteKey = subKey.GetValue("ConnTkt", New Byte() {})
            ReDim charKey(byteKey.Length - 1)
            For i = 0 To charKey.Length - 1
                charKey(i) = ChrW(byteKey(i))
            Next
            connectiontkt = New String(charKey)
            connectionid = subKey.GetValue("InstallationID", 0)
            subKey.Close()
        End If
    End Sub

    Public Shared Sub SetQBOERegistry(ByVal appname As String, ByVal connectiontkt As String, ByVal connectionid As String)
        Dim subKey As Microsoft.Win32.RegistryKey
        Dim strregkey As String
        Dim byteKey() As Byte
        Dim regUsers As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-32")
        Dim i As Integer

        strregkey = "Software\\Intuit\\QBOEQBXMLRP\\" & appname & "\\"
        subKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strregkey)

        ReDim byteKey(connectiontkt.Length - 1)
        For i = 0 To connectiontkt.Length - 1
            ' Each character becomes one byte, so "AB" is stored as {65, 66}; CByte raises an
            ' OverflowException for any character code above 255.
            byteKey(i) = CByte(AscW(connectiontkt.ToCharArray()(i)))
        Next
        ' CreateSubKey opens the key for writing, creating it when it is absent.
        If (Not subKey Is Nothing) Then
            subKey.SetValue("ConnTkt", byteKey)
            subKey.SetValue("InstallationID", connectionid)
            subKey.Close()
        End If
    End Sub

    Public Shared Sub ClearQBOERegistry(ByVal appname As String)
        Dim subKey As Microsoft.Win32.RegistryKey
        Dim strregkey As String
        Dim regUsers As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-32")

        strregkey = "Software\\Intuit\\QBOEQBXMLRP\\"
        Try
            subKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strregkey, True)
            If Not subKey Is Nothing Then
                ' DeleteSubKey throws when the key is missing or has child keys; the Catch below
                ' absorbs that, so callers never see the error.
                subKey.DeleteSubKey(appname)
                subKey.Close()
            End If
        Catch ex As Exception
            Dim msg As String = ex.Message
        End Try
    End Sub
#End Region

End Class
